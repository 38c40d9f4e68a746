Imports MicroFour.StrataFrame.Business

''' <summary>
''' The customers that the order screen's customer list shows.
''' </summary>
Public Class CustomersBO
    Inherits BusinessLayerBase

    ''' <summary>
    ''' Describes the Customers table to the business-object base it inherits: its name, the key
    ''' field cust_pk and four typed columns, and FillForList, which loads all customers sorted by
    ''' last name, then first name.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "Customers"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFields() As String()
        Get
            Return New String() {"cust_pk"}
        End Get
    End Property

    Protected Overrides Function CreateTableSchema() As System.Data.DataColumn()
        Return New System.Data.DataColumn() {New System.Data.DataColumn("cust_pk", GetType(Int32)), New System.Data.DataColumn("cust_FirstName", GetType(String)), New System.Data.DataColumn("cust_MiddleName", GetType(String)), New System.Data.DataColumn("cust_LastName", GetType(String))}
    End Function

    Public Sub FillForList()
        ' Middle name plays no part in the sort, so customers who share both first and last name
        ' come back in the database's own order.
        Me.FillDataTable("Select * From Customers Order By cust_LastName, cust_FirstName")
    End Sub

End Class
