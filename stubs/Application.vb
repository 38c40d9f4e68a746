' Stand-in for the application start of the application framework that the program imports, which
' no registry serves. There is no login or gateway screen: their events are raised for the program
' to handle, and the first form that InitializingApplication names is run as the main window.
Namespace Application

    Public NotInheritable Class StrataFrameApplication

        Public Shared Event SetDataSources()
        Public Shared Event InitializingApplication(ByVal e As InitializingApplicationEventArgs)
        Public Shared Event ShowLoginAndInitializeForm(ByVal e As ShowLoginAndInitFormEventArgs)
        Public Shared Event ShowGateway(ByVal e As ShowGatewayEventArgs)
        Public Shared Event UnhandledExceptionFound(ByVal e As UnhandledExceptionFoundEventArgs)

        Public Shared Sub RunApplication()
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf OnThreadException
            RaiseEvent SetDataSources()
            Dim init As New InitializingApplicationEventArgs()
            RaiseEvent InitializingApplication(init)
            RaiseEvent ShowLoginAndInitializeForm(New ShowLoginAndInitFormEventArgs())
            Dim gateway As New ShowGatewayEventArgs()
            Do
                RaiseEvent ShowGateway(gateway)
                System.Windows.Forms.Application.Run(CType(Activator.CreateInstance(init.Forms(0)), Form))
            Loop While gateway.ShowGatewayAfterMainFormClose
        End Sub

        Private Shared Sub OnThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
            RaiseEvent UnhandledExceptionFound(New UnhandledExceptionFoundEventArgs(e.Exception))
            MessageBox.Show(e.Exception.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

    End Class

    Public Class InitializingApplicationEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The forms of the application; the first is the main window.
        ''' </summary>
        Public ReadOnly Property Forms As New List(Of Type)
    End Class

    Public Class ShowLoginAndInitFormEventArgs
        Inherits EventArgs
    End Class

    Public Class ShowGatewayEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' While True, the gateway shows again, and then the main window, once the main window closes.
        ''' </summary>
        Public Property ShowGatewayAfterMainFormClose As Boolean = True
    End Class

    Public Class UnhandledExceptionFoundEventArgs
        Inherits EventArgs

        Public Sub New(ByVal exception As Exception)
            Me.Exception = exception
        End Sub

        Public ReadOnly Property Exception As Exception
    End Class

End Namespace
