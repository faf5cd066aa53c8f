' Outlook loads this COM add-in through IDTExtensibility2, and the real work happens in
' OnConnection as four guarded stages run in order. It reads the logging switch from the Options
' table, casts the host into the shared oApplication, and reads this add-in's ProgID. It then
' publishes the add-in, wires the button handlers and inspector tracking, and checks the trial
' license. Each stage has its own Try, so a failure in one is swallowed or logged and the next
' stage still runs. The constructor builds the two helpers that the last stage starts, and
' OnDisconnection only forces a garbage collection.
Imports System.Runtime.InteropServices
Imports Extensibility
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Office = Microsoft.Office.Core

<GuidAttribute("33DE9CD4-E814-4661-AB4E-63158FA0A59C"), ProgIdAttribute("OutlookPA.Connect")> _
Public Class Connect : Implements Extensibility.IDTExtensibility2

    Dim applicationObject, addInInstance As Object
    Dim m_BaseClass As OutlookAddIn
    Dim m_ExplEvents As ExplEvents

    ''' <summary>
    ''' The helpers exist from the moment Outlook instantiates the class, before OnConnection calls
    ''' InitHandlers and InitInspectors on them.
    ''' </summary>
    Public Sub New()
        m_BaseClass = New OutlookAddIn
        m_ExplEvents = New ExplEvents
    End Sub

    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown

    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate

    End Sub

    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete

    End Sub

    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
        ' Forces a collection on disconnect, so managed wrappers of Outlook objects that are no
        ' longer referenced are collected now rather than later.
        GC.Collect()
    End Sub


    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        applicationObject = application
        addInInstance = addInInst

        Try
            Dim mTable As DataTable
            Dim sSql As String = "Select * from Options"

            ' This runs first so bEnableLog is set before any AddToLog call below. If the query
            ' fails it returns Nothing, the Rows access throws, and the empty Catch leaves
            ' bEnableLog unchanged.
            mTable = ExecuteQuery(sSql)

            If mTable.Rows.Count > 0 Then
                bEnableLog = CBool(mTable.Rows(0)("bEnableAddInLog"))
            End If

        Catch ex As Exception

        End Try

        Try

            AddToLog(LOG_TYPE.INFORMATION, "Type casting Application Object", Nothing)
            oApplication = CType(application, Outlook.Application)
            AddToLog(LOG_TYPE.INFORMATION, "Type cast OK", Nothing)

        Catch ex As Exception
            AddToLog(LOG_TYPE.ERROR_CRITICAL, "Exception in Type casting: " & ex.Message, Nothing)
        End Try

        Try
            Dim params() As Object
            Dim typ As Type = addInInst.GetType
            ' addInInst is typed Object, so its ProgID property is read by late-bound reflection
            ' with no arguments. The result later indexes COMAddIns.
            Dim objProgId As Object = typ.InvokeMember("ProgID", Reflection.BindingFlags.GetProperty Or Reflection.BindingFlags.GetField Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance, Nothing, addInInst, params)
            ProgId = CStr(objProgId)
        Catch ex As Exception
            AddToLog(LOG_TYPE.INFORMATION, "Exception in Getting ProgId: " & ex.Message, Nothing)
        End Try

        Try
            ' With no explorer and no inspector open, Outlook is running without a window, and no
            ' buttons or handlers are set up.
            If oApplication.Explorers.Count = 0 And oApplication.Inspectors.Count = 0 Then Exit Sub
            oApplication.COMAddIns.Item(ProgId).Object = Me
            Call MakeAddinVisible()

            AddToLog(LOG_TYPE.INFORMATION, "Initiating Outlook addin class to add buttons", Nothing)
            m_BaseClass.InitHandlers()
            AddToLog(LOG_TYPE.INFORMATION, "Buttons on main window created.", Nothing)

            m_ExplEvents.InitInspectors(CType(applicationObject, Outlook.Application))
            AddToLog(LOG_TYPE.INFORMATION, "Inspectors initiated for message view window.", Nothing)


            ' _License is shared state that the ExplEvents click handlers read on every click.
            _License = New LicenseManager

            If _License.IsTrialVersion And _License.TrialExpired Then
                ShowTrialExpiredForm()
            End If
        Catch ex As Exception
            AddToLog(LOG_TYPE.ERROR_CRASH, "Error In creating buttons: " & ex.Message, Nothing)
        End Try

    End Sub

    Public Sub MakeAddinVisible()

        Try

        Catch ex As Exception
        End Try
    End Sub

End Class
