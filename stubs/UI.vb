' Stand-in for the list population part of the application framework that the program imports,
' which no registry serves: the settings the designers fill, and the call that fills a list from a
' business object.
Imports MicroFour.StrataFrame.Business

Namespace UI

    Public Enum ListPopulationType
        DataSource
        BusinessObject
    End Enum

    Public Enum PopulateOnLoadOptions
        None
        FormLoad
    End Enum

    Public Enum ListViewColumnPopulationType
        FormattedString
    End Enum

    Public Class ListPopulationSettings
        ''' <summary>Full name of the business object class that fills the list.</summary>
        Public Property BusinessObjectType As String
        Public ReadOnly Property DisplayFieldNames As New List(Of String)
        Public Property DropDownFormatString As String
        ''' <summary>Composite format over the values of DisplayFieldNames.</summary>
        Public Property FormatString As String
        ''' <summary>"Method;parameter type,parameter type": the method that fills the business object.</summary>
        Public Property MethodToExecute As String
        Public Property ValueMember As String

        Friend Function ParameterTypes() As Type()
            Dim names As String = MethodToExecute.Split(";"c)(1)
            If names.Length = 0 Then Return Type.EmptyTypes
            Return names.Split(","c).Select(Function(name) FindType(name)).ToArray()
        End Function

        ''' <summary>
        ''' Creates a BusinessObjectType and calls MethodToExecute on it with arguments.
        ''' </summary>
        Friend Function Execute(ByVal arguments() As Object) As BusinessLayerBase
            Dim businessObject As Object = Activator.CreateInstance(FindType(BusinessObjectType))
            businessObject.GetType().GetMethod(MethodToExecute.Split(";"c)(0), ParameterTypes()).Invoke(businessObject, arguments)
            Return CType(businessObject, BusinessLayerBase)
        End Function

        Friend Function Format(ByVal row As DataRow, ByVal formatString As String) As String
            Return String.Format(formatString, DisplayFieldNames.Select(Function(field) row(field)).ToArray())
        End Function

        Friend Shared Function FindType(ByVal name As String) As Type
            For Each assembly As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Dim found As Type = assembly.GetType(name.Trim())
                If found IsNot Nothing Then Return found
            Next
            Throw New TypeLoadException("No loaded assembly holds the type " & name & ".")
        End Function
    End Class

    Public Class ListViewPopulationSettings
        Inherits ListPopulationSettings

        Public ReadOnly Property FormatColumns As New List(Of ListViewPopulationColumn)
    End Class

    Public Class ListViewPopulationColumn
        Public Property FormatString As String
        Public Property PopulationType As ListViewColumnPopulationType
    End Class

    Public Class ListPopulatingEventArgs
        Inherits EventArgs

        Friend Sub New(ByVal types() As Type)
            Parameters = types.Select(Function(type) New ListPopulatingParameter(type)).ToArray()
        End Sub

        ''' <summary>One for each parameter of MethodToExecute; handlers give each its value.</summary>
        Public ReadOnly Property Parameters As ListPopulatingParameter()
    End Class

    Public Class ListPopulatingParameter
        Friend Sub New(ByVal type As Type)
            Me.Type = type
        End Sub

        Public ReadOnly Property Type As Type
        Public Property Value As Object
    End Class

End Namespace
