' Starts a StrataFrame Windows Forms application by attaching shared handlers to the framework's
' startup events, then handing control to RunApplication. The handlers set up one required SQL
' Server connection and register MainForm in the event's form list. They also switch message
' localization to string keys with the active language and turn the gateway off after the main
' form closes. The login and unhandled-exception handlers are attached but have empty bodies.
Imports System.Windows.Forms
Imports MicroFour.StrataFrame.Application
Imports MicroFour.StrataFrame.Data
Imports MicroFour.StrataFrame.Messaging
Imports MicroFour.StrataFrame.UI

Public NotInheritable Class AppMain

#Region " Application Entry Point "

    <STAThread()> _
    Public Shared Sub Main()

        ' Enable Visual Styles
        System.Windows.Forms.Application.EnableVisualStyles()

        ' Setup Data Sources
        AddHandler StrataFrameApplication.ShowGateway, AddressOf ShowGateway
        AddHandler StrataFrameApplication.InitializingApplication, AddressOf InitApplication
        AddHandler StrataFrameApplication.SetDataSources, AddressOf SetDataSources
        AddHandler StrataFrameApplication.UnhandledExceptionFound, AddressOf UnhandledExceptionFound
        AddHandler StrataFrameApplication.ShowLoginAndInitializeForm, AddressOf ShowLoginAndInitMainForm

        ' Run the Application
        StrataFrameApplication.RunApplication()

        End

    End Sub

#End Region

#Region " Event Methods "

    Private Shared Sub SetDataSources()
        ' Setup the connection settings.
        ConnectionManager.ApplicationKey = "ChildUpdateParentExample"
        ConnectionManager.ApplicationDefaultTitle = "ChildUpdateParentExample Connection"
        ConnectionManager.ApplicationDefaultDescription = "This application connection is used by ChildUpdateParentExample"
        ConnectionManager.AddRequiredDataSourceItem("", "SQL Connection", DataSourceTypeOptions.SqlServer, "MyDatabase", "This connection is used by WindowsApplication1.")
        ' SetConnections comes after the required item is added, so that item is part of the
        ' connections it sets.
        ConnectionManager.SetConnections()
    End Sub

    Private Shared Sub ShowGateway(ByVal e As ShowGatewayEventArgs)
        e.ShowGatewayAfterMainFormClose = False
    End Sub

    Private Shared Sub ShowLoginAndInitMainForm(ByVal e As ShowLoginAndInitFormEventArgs)
    End Sub

    Private Shared Sub InitApplication(ByVal e As InitializingApplicationEventArgs)
        e.Forms.Add(GetType(MainForm))

        ' Calls using the new Globalization class
        Localization.MessageKeyType = MessageKeyDataType.StringKey
        ' The active language is looked up with the same string assigned to
        ' ConnectionManager.ApplicationKey.
        Localization.MessageLocaleID = Localization.GetActiveLanguage("ChildUpdateParentExample")

    End Sub

    Private Shared Sub UnhandledExceptionFound(ByVal e As UnhandledExceptionFoundEventArgs)
    End Sub

#End Region

End Class
