' Plays Outlook's part, and no more: creates the Outlook stand-in, puts into its store the mails
' named on the command line, loads the add-in with its COMAddIn "OutlookPA.Connect", runs the
' explorer window and unloads the add-in when it closes.
Imports Extensibility
Imports Microsoft.Office.Interop.Outlook

Module Program
    <STAThread()>
    Sub Main(ByVal args As String())
        Dim app As New Application
        For Each subject As String In args
            Dim mail As MailItem = app.CreateItem(OlItemType.olMailItem)
            mail.Subject = subject
            mail.Save()
        Next
        Dim addIn As New Microsoft.Office.Core.COMAddIn("OutlookPA.Connect")
        app.COMAddIns.Add(addIn)
        Dim custom As Array = New Object() {}
        Dim connect As New OutlookPA.Connect
        connect.OnConnection(app, ext_ConnectMode.ext_cm_Startup, addIn, custom)
        app.ActiveExplorer.Display()
        connect.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
    End Sub
End Module
