' Stand-in for the security part of the application framework that the program imports, which no
' registry serves. The program gives no field a permission key, so no permission is ever checked.
Namespace Security

    Public Class PermissionInfo
    End Class

End Namespace
