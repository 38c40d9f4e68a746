Imports MicroFour.StrataFrame.Business

''' <summary>
''' The products that the order item dialog's product list shows.
''' </summary>
Public Class ProductsBO
    Inherits BusinessLayerBase

    ''' <summary>
    ''' Describes the Products table to the business-object base it inherits: its name, the key
    ''' field prod_pk and two typed columns, and FillForList, which loads every product sorted by
    ''' name.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "Products"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get
            Return New String() {"prod_pk"}
        End Get
    End Property

    Protected Overrides Function CreateTableSchema() As System.Data.DataColumn()
        Return New System.Data.DataColumn() {New System.Data.DataColumn("prod_pk", GetType(Int32)), New System.Data.DataColumn("prod_Name", GetType(String))}
    End Function

    Public Sub FillForList()
        ' Products with the same name come back in the database's own order.
        Me.FillDataTable("Select * From Products Order By prod_Name")
    End Sub

End Class
