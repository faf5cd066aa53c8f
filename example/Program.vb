' Plays Outlook's part, and no more: creates the Outlook stand-in, puts into its store the mails
' named on the command line, loads the add-in with its COMAddIn "OutlookPA.Connect", runs the
' explorer window and unloads the add-in when it closes.
Imports Extensibility
Imports Microsoft.Office.Interop.Outlook

Public Module Program
    <STAThread()>
    Sub Main(ByVal args As String())
        Dim app As New Application
        For Each subject As String In args
            Dim mail As MailItem = app.CreateItem(OlItemType.olMailItem)
            mail.Subject = subject
            mail.Save()
        Next
        Dim connect As OutlookPA.Connect = LoadAddIn(app)
        app.ActiveExplorer.Display()
        connect.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, New Object() {})
    End Sub

    ''' <summary>
    ''' Registers the add-in's COMAddIn with Outlook and connects the add-in, as Outlook does at its
    ''' start.
    ''' </summary>
    Public Function LoadAddIn(ByVal app As Application) As OutlookPA.Connect
        Dim addIn As New Microsoft.Office.Core.COMAddIn("OutlookPA.Connect")
        app.COMAddIns.Add(addIn)
        Dim connect As New OutlookPA.Connect
        connect.OnConnection(app, ext_ConnectMode.ext_cm_Startup, addIn, New Object() {})
        Return connect
    End Function
End Module
