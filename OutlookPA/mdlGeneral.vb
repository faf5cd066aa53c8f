' Provides shared helpers for an Outlook add-in and the class that decides its trial or licensed
' state. The module logs to a file under DataHandler.AddinRoot and archives it once it grows too
' large, formats dates, checks e-mail text and sets up command bar buttons. It also keeps
' reminders in step: a mail item's row in the Reminders table, read through DataHandler, points to
' an Outlook appointment that UpdateReminder creates, saves or deletes. LicenseManager reads its
' values from the registry when constructed, compares the stored key with one derived from the
' Windows product ID and the C: volume serial number, and may schedule a single server check.
' Every change it makes is written back through SetCurrentDataToRegistry.
Imports System.IO
Imports Office = Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

Module mdlGeneral
    ''' <summary>
    ''' The size in bytes at which the log is archived, 512 * 1024 = 524288, checked after every
    ''' write.
    ''' </summary>
    Public Const MAX_LOG_SIZE As Integer = 512 * 1024
    Private Const LOG_FILE_NAME As String = "AddinLog.txt"
    ''' <summary>
    ''' Names of the user properties on mail items that RemoveReminder deletes along with the
    ''' reminder.
    ''' </summary>
    Public Const USER_PROPERTY_REMINDER As String = "OutlookPA Reminder"
    Public Const USER_PROPERTY_COMMENTS As String = "OutlookPA Comments"

    ''' <summary>
    ''' When False, the public AddToLog returns at once and nothing is written or archived.
    ''' </summary>
    Public bEnableLog As Boolean = True

    ''' <summary>
    ''' Days added to the install date to get the trial expiry date.
    ''' </summary>
    Public Const TRIAL_DAYS_LENGTH As Integer = 14

    Public _License As LicenseManager

    Public Const URL_PURCHASE = "http://www.addin-vendor.example/Purchase.aspx"
    Public Const URL_FEEDBACK = "http://www.addin-vendor.example/Feedback.aspx"
    Public Const URL_PRIVACY = "http://www.addin-vendor.example/Privacy.aspx"
    Public Const URL_SUPPORT = "http://www.addin-vendor.example/Support.aspx"
    Public Const URL_FORGOT_PASSWORD = "http://www.addin-vendor.example/ForgotPassword.aspx"

    ''' <summary>
    ''' Sent as ResellerName in every server license check.
    ''' </summary>
    Public Const RESELLER_NAME = "ZentaNor"

    ''' <summary>
    ''' Shows the purchase form modally, so the caller waits until the user closes it.
    ''' </summary>
    Public Sub ShowTrialExpiredForm()
        Dim frmP As New frmPurchase
        frmP.ShowDialog()
        frmP = Nothing
    End Sub

    ''' <summary>
    ''' Numeric day, month and year joined by single spaces with no zero padding, so day 5 of month
    ''' 3 begins "5 3 ".
    ''' </summary>
    Private Function ParseDate(ByVal theDate As Date) As String
        Return theDate.Day & " " & theDate.Month & " " & theDate.Year
    End Function

    ''' <summary>
    ''' Same as ParseDate, followed by a 24-hour hour and minute with no padding, so 9:05 ends in
    ''' "9:5".
    ''' </summary>
    Private Function ParseDateAndTime(ByVal theDate As Date) As String
        Return theDate.Day & " " & theDate.Month & " " & theDate.Year & " " & theDate.Hour & ":" & theDate.Minute
    End Function

    ''' <summary>
    ''' Numbers outside 1 to 12 match no case and fall through, so the function returns Nothing.
    ''' </summary>
    Private Function MonthFromNumber(ByVal no As Integer) As String

        Select Case (no)
            Case 1 : Return "JAN"
            Case 2 : Return "FEB"
            Case 3 : Return "MAR"
            Case 4 : Return "APR"
            Case 5 : Return "MAY"
            Case 6 : Return "JUN"
            Case 7 : Return "JUL"
            Case 8 : Return "AUG"
            Case 9 : Return "SEP"
            Case 10 : Return "OCT"
            Case 11 : Return "NOV"
            Case 12 : Return "DEC"
        End Select
    End Function

    ''' <summary>
    ''' Takes the assembly full name, which has the form "Name, Version=a.b.c.d, Culture=...", and
    ''' returns the a.b.c.d part. The Try has no Catch, so any exception still reaches the caller.
    ''' </summary>
    Public Function GetSoftwareVersion() As String
        Dim sVersion As String = ""

        Try
            sVersion = System.Reflection.Assembly.GetExecutingAssembly.FullName
            ' "Version=" is 8 characters long, so the +8 lands on the first character of the
            ' version.
            sVersion = Mid(sVersion, InStr(sVersion, "Version=") + 8)
            ' Mid counts from 1 and IndexOf counts from 0, so the length passed here is exactly
            ' the number of characters before the next comma.
            sVersion = Mid(sVersion, 1, sVersion.IndexOf(","))
        Finally
        End Try

        Return sVersion
    End Function

    Public Sub OpenBrowser(ByVal url As String)
        Try
            ' Passing a URL to Process.Start opens it with the shell's default handler. The empty
            ' Finally does not swallow exceptions.
            System.Diagnostics.Process.Start(url)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Empty or all-blank text returns False. A Nothing argument throws on Trim.
    ''' </summary>
    Public Function ValidateEMail(ByVal email As String) As Boolean
        If email.Trim = "" Then Return False

        Dim filter As String
        filter = "\w+([-+.]\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*"
        Dim MyRegX As New System.Text.RegularExpressions.Regex(filter)

        Dim MyMatch As System.Text.RegularExpressions.Match
        MyMatch = MyRegX.Match(email)

        If MyMatch.Success Then Return True
        Return False
    End Function

    Public Function TimeStringFromDate(ByVal dt As Date) As String
        Dim sTime As String
        ' Hours above 12 lose 12, midnight is hour 12, hours before noon are AM, and the minutes
        ' are not padded: 14:05 gives "2:5 PM", 9:30 gives "9:30 AM", 0:30 gives "12:30 AM".
        If (dt.Hour > 12) Then
            sTime = dt.Hour - 12 & ":" & dt.Minute & " PM"
        Else
            sTime = IIf(dt.Hour = 0, 12, dt.Hour) & ":" & dt.Minute & IIf(dt.Hour = 12, " PM", " AM")
        End If

        Return sTime
    End Function

    ''' <summary>
    ''' The text of a #...# date literal. Jet reads it as month/day/year, so it is written in the
    ''' invariant culture whatever the regional setting.
    ''' </summary>
    Public Function JetDate(ByVal value As Date) As String
        ' HH is the 24-hour clock, so 2 PM is written as 14:00:00.
        Return value.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Frame 0 of the stack trace is this method, so frame 1 is the caller whose name is logged. A
    ''' call from a method named Sync with type INFORMATION produces "text [Sync][INFORMATION]".
    ''' </summary>
    Public Sub AddToLog(ByVal entryType As LOG_TYPE, ByVal logText As String, Optional ByVal ex As Exception = Nothing)
        If bEnableLog = False Then Exit Sub

        Dim sMethodName As String = ""

        Dim oStackTrace As New System.Diagnostics.StackTrace()
        Dim oStackFrame As System.Diagnostics.StackFrame = oStackTrace.GetFrame(1)

        Dim objMethodBase As System.Reflection.MethodInfo _
            = oStackFrame.GetMethod()

        sMethodName = objMethodBase.Name

        If sMethodName Is Nothing Then sMethodName = ""

        AddToLog(logText & " [" & sMethodName & "]" & "[" & entryType.ToString & "]")
    End Sub

    ''' <summary>
    ''' Appends one line prefixed with Now, closes the writer so the length read next includes that
    ''' line, and archives the file if it is now over MAX_LOG_SIZE.
    ''' </summary>
    Private Sub AddToLog(ByVal logText As String)
        Dim sw As StreamWriter = New StreamWriter(DataHandler.AddinRoot & LOG_FILE_NAME, True)
        sw.WriteLine(Now & " : " & logText)
        sw.Close()

        Dim oFileInfo As New IO.FileInfo(DataHandler.AddinRoot & LOG_FILE_NAME)
        If oFileInfo.Length > MAX_LOG_SIZE Then
            ' Makes sure the folder ends in exactly one backslash, because ArchiveLogFile adds the
            ' file name straight on. IIf returns Object, hence the CStr.
            ArchiveLogFile(CStr(IIf(oFileInfo.Directory.FullName.EndsWith("\"), oFileInfo.Directory.FullName, oFileInfo.Directory.FullName & "\")))
        End If
    End Sub

    ''' <summary>
    ''' Moves the current log to the first free name AddinLog_N.txt, trying N = 1, 2 and so on, so
    ''' the next write starts a new file. If _1 and _2 already exist, the log becomes AddinLog_3.txt
    ''' after two recursive calls.
    ''' </summary>
    Private Sub ArchiveLogFile(ByVal folderName As String, Optional ByVal tryNo As Integer = 1)
        ' Strips the extension, giving "AddinLog" as the base of the numbered name.
        Dim fileNameWOExt As String = LOG_FILE_NAME.Replace(".txt", "")
        fileNameWOExt = fileNameWOExt & "_" & tryNo & ".txt"
        If File.Exists(folderName & fileNameWOExt) = True Then
            ArchiveLogFile(folderName, tryNo + 1)
        Else
            Try
                File.Move(DataHandler.AddinRoot & LOG_FILE_NAME, folderName & fileNameWOExt)
            Finally
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the button's caption, icon-and-caption style and tag. The "!&lt;ProgId&gt;" OnAction
    ''' form makes Office route the click to the COM add-in with that ProgId.
    ''' </summary>
    Public Sub SetButtonProps(ByRef btn As Office.CommandBarButton, ByVal caption As String, ByVal tag As String)
        With btn
            .Caption = caption
            .Style = Office.MsoButtonStyle.msoButtonIconAndCaption
            .FaceId = 472
            .BeginGroup = False
            .Tag = tag
            .OnAction = "!<" & DataHandler.ProgId & ">"
            .Visible = True

            Dim nsa As Reflection.Assembly
            Dim mask As System.IO.Stream
            Dim picture As System.IO.Stream

            nsa = Reflection.Assembly.GetExecutingAssembly
            ' The picture and mask are embedded resources of this assembly. They are passed
            ' through MyAxHost.IPictureDisp to get the stdole picture type that Picture and Mask
            ' take.
            picture = nsa.GetManifestResourceStream("OutlookPA.32c.bmp")
            mask = nsa.GetManifestResourceStream("OutlookPA.32b.bmp")

            Dim ppicture As stdole.IPictureDisp
            Dim pmask As stdole.IPictureDisp

            ppicture = MyAxHost.IPictureDisp(System.Drawing.Image.FromStream(picture))
            pmask = MyAxHost.IPictureDisp(System.Drawing.Image.FromStream(mask))
            picture.Close()
            mask.Close()

            .Picture = ppicture
            .Mask = pmask
        End With
    End Sub

    ''' <summary>
    ''' Returns the EntryID of the saved appointment, or "" when the reminder was removed, so the
    ''' caller can store it. An empty EntryId, or one that no longer resolves to an appointment,
    ''' leads to a new item. For example, "" with active True creates an appointment and returns its
    ''' new id.
    ''' </summary>
    Public Function UpdateReminder(ByVal EntryId As String, ByVal subject As String, ByVal details As String, ByVal startOn As DateTime, ByVal EndOn As DateTime, ByVal active As Boolean, ByVal AllDayEvent As Boolean) As String
        Dim oAppt As Outlook.AppointmentItem

        If EntryId = "" Then
            oAppt = DataHandler.oApplication.CreateItem(Outlook.OlItemType.olAppointmentItem)
        Else
            oAppt = AppointmentItemFromEntryId(EntryId)

            If oAppt Is Nothing Then
                oAppt = DataHandler.oApplication.CreateItem(Outlook.OlItemType.olAppointmentItem)
            Else
                ' An existing appointment for an inactive reminder is deleted, and "" tells the
                ' caller no appointment is linked any more.
                If active = False Then
                    oAppt.Delete()
                    Return ""
                End If
            End If
        End If

        ' Reached with active False only for a newly created, unsaved item, so it is discarded
        ' without being saved.
        If active = False Then
            ' Any error raised by Delete is ignored here.
            On Error Resume Next
            oAppt.Delete()
            oAppt = Nothing
            Return ""
        End If

        With oAppt
            .Subject = subject
            .Body = details
            .Start = startOn
            .End = EndOn
        End With

        oAppt.AllDayEvent = AllDayEvent
        oAppt.Save()
        Return oAppt.EntryID

    End Function

    ''' <summary>
    ''' Resolves the entry id in the MAPI namespace. Any error jumps to L0 and returns Nothing,
    ''' including an unknown id or an item that is not a MailItem, because the assignment then fails
    ''' its cast.
    ''' </summary>
    Public Function MailItemFromEntryId(ByVal entryID As String) As Outlook.MailItem
        On Error GoTo L0
        Dim oNS As Outlook.NameSpace = DataHandler.oApplication.GetNamespace("MAPI")
        Dim oMailItem As Outlook.MailItem = oNS.GetItemFromID(entryID)
        oNS = Nothing

        Return oMailItem

L0:
        Return Nothing
    End Function

    ''' <summary>
    ''' Works like MailItemFromEntryId for appointments. UpdateReminder relies on the Nothing result
    ''' to fall back to creating a new appointment.
    ''' </summary>
    Public Function AppointmentItemFromEntryId(ByVal entryID As String) As Outlook.AppointmentItem
        On Error GoTo L0
        Dim oNS As Outlook.NameSpace = DataHandler.oApplication.GetNamespace("MAPI")
        Dim oAppItem As Outlook.AppointmentItem = oNS.GetItemFromID(entryID)
        oNS = Nothing
        Return oAppItem

L0:
        Return Nothing
    End Function

    ''' <summary>
    ''' Deletes the property and saves the item only when the property exists, so an absent property
    ''' causes no save.
    ''' </summary>
    Public Sub RemoveUserProperty(ByVal mItem As Outlook.MailItem, ByVal propName As String)
        If mItem.UserProperties.Find(propName) Is Nothing = False Then
            mItem.UserProperties.Find(propName).Delete()
            mItem.Save()
        End If
    End Sub

    ''' <summary>
    ''' Undoes a reminder in three steps: it deletes the linked appointment, then the table row,
    ''' then both user properties on the mail item. Returns False when the item is Nothing or has no
    ''' row. Only the first matching row is handled.
    ''' </summary>
    Public Function RemoveReminder(ByVal mItem As Outlook.MailItem) As Boolean
        If mItem Is Nothing Then Return False

        ' Single quotes in the entry id are doubled so the value stays one SQL string literal.
        Dim sSql As String = "SElect * From Reminders Where MessageId='" & Replace(mItem.EntryID, "'", "''") & "'"
        Dim dt As DataTable = DataHandler.ExecuteQuery(sSql, "")

        If dt.Rows.Count = 0 Then
            Return False
        End If

        ' active False makes UpdateReminder delete the appointment. Subject, body and times are
        ' ignored on that path.
        UpdateReminder(dt.Rows(0)("EntryID"), "", "", Now, Now, False, False)
        Application.DoEvents()

        DataHandler.ExecuteNonQuery("delete From Reminders Where ReminderId=" & dt.Rows(0)("ReminderId"), "")
        RemoveUserProperty(mItem, USER_PROPERTY_COMMENTS)
        RemoveUserProperty(mItem, USER_PROPERTY_REMINDER)
        Return True
    End Function

    ''' <summary>
    ''' Finds the mail item linked to an appointment, the reverse of the MessageId lookup in
    ''' RemoveReminder. Returns "" when no row matches, otherwise the first row's MessageId.
    ''' </summary>
    Public Function MailItemIDFromAppointmentId(ByVal appId As String) As String
        Dim sSql As String = "Select MessageId From Reminders Where EntryID='" & Replace(appId, "'", "''") & "'"
        Dim dt As DataTable = DataHandler.ExecuteQuery(sSql, "")

        If dt.Rows.Count = 0 Then
            Return ""
        Else
            Return dt.Rows(0)(0)
        End If
    End Function


End Module


''' <summary>
''' Holds the license state loaded from the registry. The constructor decides whether the add-in is
''' a trial, licensed or expired.
''' </summary>
Public Class LicenseManager
    Private _TrialExpired As Boolean
    Private _IsTrialVersion As Boolean
    ''' <summary>
    ''' Always computed as install date plus TRIAL_DAYS_LENGTH and never stored in the registry.
    ''' </summary>
    Private _TrialExpireDate As Date
    Private _InstallDate As Date
    Private _LicenseKey As String

    Private _LicenseBaseKey As String
    Private _LicenseIssuedOn As Date
    Private _LicenseIssuedTo As String
    Private _LicenseIssuedToEmail As String

    ''' <summary>
    ''' Saved on every start. A stored value later than the current time marks the trial as expired.
    ''' </summary>
    Private _LastExecutedOn As Date
    Private _LastLicenseValidatedOn As Date

    ''' <summary>
    ''' Kept in a field so the one-shot timer stays referenced until it fires.
    ''' </summary>
    Private _Timer As System.Threading.Timer

    Public ReadOnly Property LastLicenseValidatedOn() As Date
        Get
            Return _LastLicenseValidatedOn
        End Get
    End Property

    Public ReadOnly Property LicenseToName() As String
        Get
            Return _LicenseIssuedTo
        End Get
    End Property

    Public ReadOnly Property LicenseToEmail() As String
        Get
            Return _LicenseIssuedToEmail
        End Get
    End Property

    Public ReadOnly Property LicenseIssuedOn() As Date
        Get
            Return _LicenseIssuedOn
        End Get
    End Property

    Public ReadOnly Property LicenseKey() As String
        Get
            Return _LicenseKey
        End Get
    End Property

    Public ReadOnly Property LicenseBaseKey() As String
        Get
            Return _LicenseBaseKey
        End Get
    End Property

    Public ReadOnly Property InstallDate() As Date
        Get
            Return _InstallDate
        End Get
    End Property

    Public ReadOnly Property TrialExpired() As Boolean
        Get
            Return _TrialExpired
        End Get
    End Property

    Public ReadOnly Property IsTrialVersion() As Boolean
        Get
            Return _IsTrialVersion
        End Get
    End Property

    Public ReadOnly Property TrialExpireDate() As Date
        Get
            Return _TrialExpireDate
        End Get
    End Property

    Public Sub New()
        ReadRegistryData()

        ' With no stored base key this is treated as a first run. The trial starts now, expires
        ' TRIAL_DAYS_LENGTH days later, and the base key comes from the volume serial number. All
        ' of it is saved at once.
        If bFoundRegValues = False Then
            _IsTrialVersion = True
            _TrialExpired = False
            _TrialExpireDate = Date.Now.AddDays(TRIAL_DAYS_LENGTH)
            _LastExecutedOn = Date.Now
            _InstallDate = Date.Now
            _LicenseIssuedOn = Date.Now
            _LicenseIssuedTo = "TRIAL VERSION"
            _LicenseIssuedToEmail = ""
            _LicenseBaseKey = LicenseManager.GetLicenseBaseKey(False)
            _LastLicenseValidatedOn = Date.Now
            SetCurrentDataToRegistry()
        Else
            _TrialExpireDate = _InstallDate.AddDays(TRIAL_DAYS_LENGTH)
            _IsTrialVersion = True

            ' A stored key makes the copy licensed only when it equals the key derived on this
            ' machine. Otherwise it stays a trial.
            If _LicenseKey <> "" Then
                Dim sKey As String = LicenseManager.GetLicenseKey
                If (sKey = _LicenseKey) Then
                    _IsTrialVersion = False
                    _TrialExpired = False

                    If (Date.Now > _LastLicenseValidatedOn.AddDays(-3)) Then
                        ' TimeSpan(0, 1, 0) is one minute and a zero period means no repeat, so
                        ' ValidateLicenseFromServer runs once, on a thread-pool thread, a minute
                        ' after construction.
                        _Timer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf ValidateLicenseFromServer), Nothing, New TimeSpan(0, 1, 0), TimeSpan.Zero)
                    End If
                End If


            End If

            If _IsTrialVersion Then
                _IsTrialVersion = True
                ' For example, installed on day D, the trial is expired from day D+14 plus the
                ' install time of day onward. The second check catches a system clock set back
                ' before the last run.
                If Date.Now > _TrialExpireDate Then
                    _TrialExpired = True
                Else
                    If _LastExecutedOn > Date.Now Then
                        _TrialExpired = True
                    End If
                End If
            End If

            ' Moving this forward on each start is what lets the next start detect a clock set
            ' back.
            _LastExecutedOn = Date.Now
            SetCurrentDataToRegistry()
        End If
    End Sub

    ''' <summary>
    ''' Sends the stored email, keys, reseller name and version to the web service. False clears the
    ''' name, email and key, saves them, and shows a message and the registration form from the
    ''' timer thread. True records the validation time. An exception is only logged and leaves the
    ''' license data unchanged. The state argument is the TimerCallback parameter and is not read.
    ''' </summary>
    Public Sub ValidateLicenseFromServer(ByVal state As Object)
        Dim objL As New com.outlookpa.www.LicenseValidator
        Dim objRegData As New com.outlookpa.www.REGISTRATION_DATA

        With objRegData
            .email = _LicenseIssuedToEmail
            .licenseBaseKey = _LicenseBaseKey
            .licenseKey = _LicenseKey
            .ResellerName = RESELLER_NAME
            .SoftwareVersion = GetSoftwareVersion()
        End With

        Try
            Dim bRet As Boolean = objL.ValidateLicense(objRegData)
            AddToLog(LOG_TYPE.INFORMATION, "License Validation result was " & bRet.ToString)
            If bRet = False Then
                _LicenseIssuedTo = ""
                _LicenseIssuedToEmail = ""
                _LicenseKey = ""
                SetCurrentDataToRegistry()
                MsgBox("Your license information is invalid or expired. Please re-activate your license." & vbNewLine & "If you get this message again and again, please contact Outlook PA support.", MsgBoxStyle.Critical)
                Dim frmR As New frmRegister
                frmR.ShowDialog()
            Else
                _LastLicenseValidatedOn = Date.Now
                SetCurrentDataToRegistry()
            End If
        Catch ex As Exception
            AddToLog(LOG_TYPE.INFORMATION, "There was exception while validating user license. " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the same seven value names that ReadRegistryData reads back.
    ''' </summary>
    Private Sub SetCurrentDataToRegistry()
        RegistryManager.WriteRegistryValue("LicenseBaseKey", LicenseBaseKey)
        RegistryManager.WriteRegistryValue("LicenseKey", LicenseKey)
        RegistryManager.WriteRegistryValue("InstallDate", InstallDate)
        RegistryManager.WriteRegistryValue("LastExecutedOn", _LastExecutedOn)
        RegistryManager.WriteRegistryValue("LicenseToName", _LicenseIssuedTo)
        RegistryManager.WriteRegistryValue("LicenseToEmail", _LicenseIssuedToEmail)
        RegistryManager.WriteRegistryValue("LastLicenseValidatedOn", _LastLicenseValidatedOn)
    End Sub

    ''' <summary>
    ''' Set by ReadRegistryData and read by the constructor to choose between first-run setup and
    ''' loading existing data.
    ''' </summary>
    Private bFoundRegValues As Boolean

    Private Sub ReadRegistryData()
        ' An empty LicenseBaseKey means first run, and the other values are not read at all.
        If RegistryManager.ReadRegistryValue("LicenseBaseKey") = "" Then
            bFoundRegValues = False
            Exit Sub
        End If

        _LicenseBaseKey = RegistryManager.ReadRegistryValue("LicenseBaseKey")
        _LicenseKey = RegistryManager.ReadRegistryValue("LicenseKey")
        _InstallDate = RegistryManager.ReadRegistryValue("InstallDate")
        _LastExecutedOn = RegistryManager.ReadRegistryValue("LastExecutedOn")
        _LicenseIssuedTo = RegistryManager.ReadRegistryValue("LicenseToName")
        _LicenseIssuedToEmail = RegistryManager.ReadRegistryValue("LicenseToEmail")
        ' When no validation time is stored, the current time is used instead.
        If RegistryManager.ReadRegistryValue("LastLicenseValidatedOn") <> "" Then
            _LastLicenseValidatedOn = RegistryManager.ReadRegistryValue("LastLicenseValidatedOn")
        Else
            _LastLicenseValidatedOn = Date.Now
        End If

        bFoundRegValues = True
    End Sub

    ''' <summary>
    ''' With useRegistry True, returns the Windows ProductId from HKLM. Otherwise returns the serial
    ''' number of the C: volume as decimal text, which can be negative because it is held in an
    ''' Int32.
    ''' </summary>
    Public Shared Function GetLicenseBaseKey(ByVal useRegistry As Boolean) As String
        If useRegistry = True Then
            Return RegistryManager.ReadRegistryValue(Microsoft.Win32.Registry.LocalMachine, "Software\Microsoft\Windows\CurrentVersion", "ProductId")
        End If

        Dim pVolumeSerialNumber As Integer
        Dim pMaximumComponentLength As Integer
        Dim pFileSystemFlags As Integer
        Dim pVolumeNameBuffer As System.Text.StringBuilder
        Dim pFileSystemNameBuffer As System.Text.StringBuilder
        pVolumeNameBuffer = New System.Text.StringBuilder(255)
        pFileSystemNameBuffer = New System.Text.StringBuilder(255)
        pVolumeSerialNumber = 0

        ' The Boolean result is ignored. If the call fails, the serial stays 0 and "0" is
        ' returned.
        GetVolumeInformation("C:\", pVolumeNameBuffer, pVolumeNameBuffer.Capacity, pVolumeSerialNumber, pMaximumComponentLength, pFileSystemFlags, pFileSystemNameBuffer, 255)
        Return pVolumeSerialNumber.ToString
    End Function

    ''' <summary>
    ''' Splits the ProductId on "-", divides the volume serial by each part's numeric value, rounds,
    ''' and concatenates the results. With serial 1000 and ProductId "10-4", the parts give 100 and
    ''' 250, so the key is "100250". Math.Round rounds halves to even, so 2.5 becomes 2. A
    ''' non-numeric part makes CDbl throw, and a zero part gives infinity, which overflows the
    ''' Integer.
    ''' </summary>
    Public Shared Function GetLicenseKey() As String
        Dim sBaseKey As String = GetLicenseBaseKey(True)
        Dim nBaseKey As Integer = GetLicenseBaseKey(False)
        Dim sLicenseKey As String = ""
        Dim sSplits() As String = Split(sBaseKey, "-")
        Dim i As Integer
        Dim nTmp As Integer

        For i = 0 To sSplits.Length - 1
            nTmp = Math.Round(nBaseKey / CDbl(sSplits(i)))
            sLicenseKey = sLicenseKey & nTmp.ToString
        Next
        Return sLicenseKey
    End Function

#Region "Validate license key from regsitry"
    ''' <summary>
    ''' True when the trimmed LicenseKey in the registry equals the key derived now on this machine.
    ''' </summary>
    Public Shared Function ValidateLicenseKey() As Boolean
        Dim sKeyInRegistry As String
        sKeyInRegistry = RegistryManager.ReadRegistryValue("LicenseKey")
        If sKeyInRegistry.Trim = GetLicenseKey() Then Return True
        Return False
    End Function
#End Region

    ''' <summary>
    ''' kernel32 GetVolumeInformation returns the volume serial number through the ByRef
    ''' lpVolumeSerialNumber argument. GetLicenseBaseKey uses only that value.
    ''' </summary>
    Private Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformation" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As System.Text.StringBuilder, ByVal nVolumeNameSize As Int32, ByRef lpVolumeSerialNumber As Int32, ByRef lpMaximumComponentLength As Int32, ByRef lpFileSystemFlags As Int32, ByVal lpFileSystemNameBuffer As System.Text.StringBuilder, ByVal nFileSystemNameSize As Int32) As Boolean

End Class
