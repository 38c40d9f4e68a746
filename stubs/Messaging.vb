' Stand-in for the messaging part of the application framework that the program imports, which no
' registry serves. The program saves no language, so the active one is the UI culture's.
Namespace Messaging

    Public Enum MessageKeyDataType
        StringKey
    End Enum

    Public NotInheritable Class Localization

        Public Shared Property MessageKeyType As MessageKeyDataType
        Public Shared Property MessageLocaleID As Integer

        Public Shared Function GetActiveLanguage(ByVal applicationKey As String) As Integer
            Return Globalization.CultureInfo.CurrentUICulture.LCID
        End Function

    End Class

End Namespace
