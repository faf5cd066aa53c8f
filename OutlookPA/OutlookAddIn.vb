Imports Microsoft.Office.Core
Imports Extensibility
Imports Microsoft.Office.Interop.Outlook
Imports System.Resources
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Reflection


''' <summary>
''' Builds or reuses a command bar with three buttons and receives Outlook events through its
''' WithEvents fields.
''' </summary>
Public Class OutlookAddIn

    Private WithEvents btnAbout As CommandBarButton

    Private WithEvents btnOptions As CommandBarButton

    Private WithEvents btnManageReminders As CommandBarButton

    Private WithEvents m_Application As Microsoft.Office.Interop.Outlook.Application


    Private oStandardBar As CommandBar

    Private WithEvents oExplorer As Microsoft.Office.Interop.Outlook.Explorer

    Private WithEvents taskNotify As TaskBarNotifier

    ''' <summary>
    ''' Assigned only in InitializeObjects, so reminder events arrive only after InitHandlers gets
    ''' through the whole command bar setup.
    ''' </summary>
    Private WithEvents mReminders As Reminders

    Private Const COMMAND_BAR_NAME As String = "Outlook PA"
    ''' <summary>
    ''' The NAME constants are the tag values FindControl searches for, so changing one means
    ''' buttons carrying the old value are no longer found by that search.
    ''' </summary>
    Private Const COMMAND_REMINDERS_NAME As String = "OutlookPA.ManageReminders"
    Private Const COMMAND_REMINDERS_TEXT As String = "Manage Reminders"
    Private Const COMMAND_OPTIONS_NAME As String = "OutlookPA.Options"
    Private Const COMMAND_OPTIONS_TEXT As String = "Options"
    Private Const COMMAND_ABOUT_NAME As String = "OutlookPA.About"
    Private Const COMMAND_ABOUT_TEXT As String = "About"
    Private Const SEARCH_FOLDER_NAME As String = "OutlookPA Items"


    ''' <summary>
    ''' Needs oApplication set first; a bar setup failure is logged and skips InitializeObjects,
    ''' while a notifier failure reaches the caller.
    ''' </summary>
    Friend Sub InitHandlers()

        Me.m_Application = oApplication

        Me.InitializeTaskNotify()


        AddToLog(LOG_TYPE.INFORMATION, "InitHandler Called", Nothing)

        Dim cmdBars As CommandBars, X As Integer

        Try
            ' When Outlook has no explorer window open, ActiveExplorer is Nothing and this line
            ' throws into the outer Catch.
            cmdBars = oApplication.ActiveExplorer.CommandBars
            Try

                ' Cleared so a bar found by an earlier call is not reused; if the scan throws
                ' before a match, a new bar is added below.
                oStandardBar = Nothing
                For X = 1 To cmdBars.Count
                    'check for a system bar
                    If cmdBars.Item(X).Name = COMMAND_BAR_NAME Then
                        'found the system bar
                        oStandardBar = cmdBars.Item(X)
                        Exit For
                    End If
                Next

            Catch ex As System.Exception

            End Try
            If oStandardBar Is Nothing Then
                'If we didn't find it... add it 
                oStandardBar = cmdBars.Add(COMMAND_BAR_NAME, , , False)
                oStandardBar.Visible = True
                oStandardBar.Position = MsoBarPosition.msoBarTop
            End If
            ' The third argument of FindControl is the Tag; Nothing comes back when no control on
            ' the bar carries it.
            btnOptions = oStandardBar.FindControl(, , COMMAND_OPTIONS_NAME)
            btnManageReminders = oStandardBar.FindControl(, , COMMAND_REMINDERS_NAME)
            btnAbout = oStandardBar.FindControl(, , COMMAND_ABOUT_NAME)


            If btnManageReminders Is Nothing Then
                ' The last argument True adds temporary buttons, which Outlook drops at shutdown,
                ' so on a later start the permanent bar is found but these Adds run again.
                btnManageReminders = oStandardBar.Controls.Add(MsoControlType.msoControlButton, Type.Missing, Type.Missing, Type.Missing, True)
            End If
            If btnOptions Is Nothing Then
                btnOptions = oStandardBar.Controls.Add(MsoControlType.msoControlButton, Type.Missing, Type.Missing, Type.Missing, True)
            End If

            If btnAbout Is Nothing Then
                btnAbout = oStandardBar.Controls.Add(MsoControlType.msoControlButton, Type.Missing, Type.Missing, Type.Missing, True)
            End If

            SetButtonProps(btnAbout, COMMAND_ABOUT_TEXT, COMMAND_ABOUT_NAME)


            SetButtonProps(btnOptions, COMMAND_OPTIONS_TEXT, COMMAND_OPTIONS_NAME)

            SetButtonProps(btnManageReminders, COMMAND_REMINDERS_TEXT, COMMAND_REMINDERS_NAME)

            Me.InitializeObjects()

        Catch ex As System.Exception
            AddToLog(LOG_TYPE.ERROR_CRITICAL, "Failed to add buttons on Main bar: " & ex.Message, Nothing)
        End Try

    End Sub
    Private Sub InitializeTaskNotify()
        Me.taskNotify = New TaskBarNotifier()
        ' Bitmap(Type, String) loads an embedded resource in this type's namespace and throws
        ' ArgumentException when it is missing.
        Me.taskNotify.SetBackgroundBitmap(New Bitmap(Me.GetType(), "skin.bmp"), Color.FromArgb(255, 0, 255))
        Me.taskNotify.SetCloseBitmap(New Bitmap(Me.GetType(), "close.bmp"), Color.FromArgb(255, 0, 255), New Point(127, 8))
        Me.taskNotify.TitleRectangle = New Rectangle(40, 9, 70, 25)
        Me.taskNotify.TextRectangle = New Rectangle(8, 41, 133, 68)
    End Sub

    Private Sub InitializeObjects()
        Me.mReminders = oApplication.Reminders
    End Sub

    Private Sub btnAbout_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnAbout.Click
        ' ShowDialog blocks until close, and a form shown that way is not disposed on close, hence
        ' the Dispose.
        Dim f As New frmfAbout
        f.ShowDialog()
        f.Dispose()
        f = Nothing

    End Sub

    Private Sub btnManageReminders_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnManageReminders.Click
        ' While the trial flag is set, only the expiry form is shown and the reminder manager
        ' never opens.
        If _License.TrialExpired Then
            ShowTrialExpiredForm()
            Exit Sub
        End If

        Dim f As New frmManageReminders
        ' Show is modeless, so each click opens a new instance alongside any already open.
        f.Show()
    End Sub

    Private Sub btnOptions_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnOptions.Click
        If _License.TrialExpired Then
            ShowTrialExpiredForm()
            Exit Sub
        End If

        Dim f As New frmOptions
        f.Show()
    End Sub

    Private Sub m_Application_Reminder(ByVal Item As Object) Handles m_Application.Reminder

    End Sub
    Private Sub mReminders_BeforeReminderShow(ByRef Cancel As Boolean) Handles mReminders.BeforeReminderShow

    End Sub

    Private Sub mReminders_ReminderFire(ByVal ReminderObject As Reminder) Handles mReminders.ReminderFire


    End Sub

End Class


Public Class MyAxHost
    Inherits System.Windows.Forms.AxHost

    Public Sub New()
        MyBase.New("59EE46BA-677D-4d20-BF10-8D8067CB8B33")
    End Sub

    ''' <summary>
    ''' Converts a .NET image into the OLE picture type that COM command bar buttons take; any
    ''' exception other than NotImplementedException reaches the caller.
    ''' </summary>
    Public Shared Function IPictureDisp(ByVal Image As System.Drawing.Image) As stdole.IPictureDisp
        Try
            Return CType(GetIPictureDispFromPicture(Image), stdole.IPictureDisp)
        Catch ex As NotImplementedException
            ' No COM on this platform: the button keeps no face picture.
            Return Nothing
        End Try
    End Function
End Class
