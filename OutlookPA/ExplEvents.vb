' Adds the add-in's buttons to the Standard toolbar of Outlook item windows and handles their
' clicks. InitInspectors subscribes to the Inspectors collection, and each new or reactivated
' window becomes m_objInspector, whose Activate handler finds or adds the buttons. One set of
' button and item fields is shared by all windows and is reassigned as windows activate. Whether a
' window holds mail or an appointment is decided by assigning its item to a MailItem-typed field
' and falling back to the appointment path when that throws. Closing a window deletes its mail
' buttons.
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Office = Microsoft.Office.Core

''' <summary>
''' Wires reminder buttons into Outlook item windows. A mail window gets Add/Edit and Remove
''' Reminder and Add/Edit Comments, and an appointment window gets View Message.
''' </summary>
Public Class ExplEvents
#Region "Local Declarations"
    ''' <summary>
    ''' Because these are WithEvents, reassigning a field moves its Activate, Close or NewInspector
    ''' handler to the new object.
    ''' </summary>
    Private WithEvents m_colInspectors As Outlook.Inspectors
    Private WithEvents m_objInspector As Outlook.Inspector
#End Region

#Region "Buttons Declarations for Message Window"
    Private WithEvents oBtnShowMessage As Office.CommandBarButton
    Private WithEvents oBtnReminder As Office.CommandBarButton
    Private WithEvents oBtnRemoveReminder As Office.CommandBarButton
    Private WithEvents oBtnComments As Office.CommandBarButton
#End Region

#Region "Caption Constants"
    Const REMOVE_REMINDER_BUTTON_TEXT As String = "Remove Reminder"
    Const REMINDERS_BUTTON_TEXT As String = "Add/Edit Reminder"
    Const COMMENTS_BUTTON_TEXT As String = "Add/Edit Comments"

    Const SHOW_MESSAGE_BUTTON_TEXT As String = "View Message"
#End Region

#Region "Class Variables"
    ''' <summary>
    ''' objReminder is set only on the appointment path and m_CurrentItem only on the mail path;
    ''' each click handler reads one of them.
    ''' </summary>
    Dim objReminder As Outlook.AppointmentItem
    Dim m_CurrentItem As Outlook.MailItem
#End Region

#Region "Initializations"

    ''' <summary>
    ''' Call this once after Outlook has started. If no window is open yet, m_objInspector stays
    ''' Nothing until NewInspector supplies one.
    ''' </summary>
    Public Sub InitInspectors(ByVal objApp As Outlook.Application)
        m_colInspectors = objApp.Inspectors
        If m_colInspectors.Count > 0 Then
            Me.m_objInspector = objApp.ActiveInspector()
        End If

    End Sub
#End Region

#Region "Inspector Events"
    Private Sub m_objInspector_Activate() Handles m_objInspector.Activate
        If Me.m_objInspector.CurrentItem Is Nothing Then
            Exit Sub
        Else
            Try
                ' Assigning a non-mail item to the MailItem-typed field throws, which sends
                ' control to the Catch below that treats the item as an appointment.
                m_CurrentItem = m_objInspector.CurrentItem

                If m_CurrentItem Is Nothing Then
                    AddToLog(LOG_TYPE.ERROR_CRITICAL, "m_CurrentItem found nothing", Nothing)
                    Exit Sub
                End If

                ' Looking the buttons up by tag first means repeated activations reuse existing
                ' buttons instead of adding duplicates. These tags must match the strings passed
                ' to SetButtonProps below.
                oBtnReminder = m_objInspector.CommandBars.Item("Standard").FindControl(Office.MsoControlType.msoControlButton, , "OutlookPA.MessgaeWindow.Add/Edit Reminder")
                oBtnRemoveReminder = m_objInspector.CommandBars.Item("Standard").FindControl(Office.MsoControlType.msoControlButton, , "OutlookPA.MessgaeWindow.Remove Reminder")
                oBtnComments = m_objInspector.CommandBars.Item("Standard").FindControl(Office.MsoControlType.msoControlButton, , "OutlookPA.MessgaeWindow.Add/Edit Comments")

                If oBtnReminder Is Nothing Then
                    ' The final True adds it as temporary, so it is not kept in the toolbar once
                    ' Outlook closes.
                    oBtnReminder = m_objInspector.CommandBars.Item("Standard").Controls.Add(Office.MsoControlType.msoControlButton, , , , True)
                End If

                If oBtnRemoveReminder Is Nothing Then
                    oBtnRemoveReminder = m_objInspector.CommandBars.Item("Standard").Controls.Add(Office.MsoControlType.msoControlButton, , , , True)
                End If

                If oBtnComments Is Nothing Then
                    oBtnComments = m_objInspector.CommandBars.Item("Standard").Controls.Add(Office.MsoControlType.msoControlButton, , , , True)
                End If

                With oBtnRemoveReminder
                    Call SetButtonProps(oBtnRemoveReminder, REMOVE_REMINDER_BUTTON_TEXT, "OutlookPA.MessgaeWindow.Remove Reminder")
                End With

                With oBtnReminder
                    Call SetButtonProps(oBtnReminder, REMINDERS_BUTTON_TEXT, "OutlookPA.MessgaeWindow.Add/Edit Reminder")
                End With

                Call SetButtonProps(oBtnComments, COMMENTS_BUTTON_TEXT, "OutlookPA.MessgaeWindow.Add/Edit Comments")

            Catch ex As Exception
                Try

                    ' The same cast test applies to appointments. An item that is neither mail nor
                    ' an appointment throws again, and the empty Catch leaves that window without
                    ' buttons.
                    objReminder = m_objInspector.CurrentItem
                    If objReminder Is Nothing Then
                        Exit Sub
                    End If

                    oBtnShowMessage = m_objInspector.CommandBars.Item("Standard").FindControl(Office.MsoControlType.msoControlButton, , "OutlookPA.ShowMessage.View Message")

                    If oBtnShowMessage Is Nothing Then
                        oBtnShowMessage = m_objInspector.CommandBars.Item("Standard").Controls.Add(Office.MsoControlType.msoControlButton, , , , True)
                    End If

                    With oBtnShowMessage
                        Call SetButtonProps(oBtnShowMessage, SHOW_MESSAGE_BUTTON_TEXT, "OutlookPA.ShowMessage.View Message")
                    End With

                Catch ex1 As Exception

                End Try
            End Try
        End If

    End Sub

    Private Sub m_objInspector_Close() Handles m_objInspector.Close
        Try

            ' Clearing the item makes any later click on a leftover mail button exit early.
            If Not m_CurrentItem Is Nothing Then
                m_CurrentItem = Nothing
            End If

            ' Only the three mail buttons are deleted here; the View Message button is left in
            ' place.
            If Not oBtnReminder Is Nothing Then
                oBtnReminder.Delete()
            End If

            If Not oBtnRemoveReminder Is Nothing Then
                oBtnRemoveReminder.Delete()
            End If

            If Not oBtnComments Is Nothing Then
                oBtnComments.Delete()
            End If

        Catch ex As Exception
            AddToLog(LOG_TYPE.ERROR_NORMAL, "Failed to remove buttons from message window. " & ex.Message, Nothing)
        End Try
    End Sub

#End Region

#Region "colInspectors Events"
    ''' <summary>
    ''' Each new window replaces the tracked inspector, and activating an older window tracks that
    ''' one again, so the buttons act on the item of the window they are clicked in.
    ''' </summary>
    Private Sub m_colInspectors_NewInspector(ByVal Inspector As Microsoft.Office.Interop.Outlook.Inspector) Handles m_colInspectors.NewInspector
        Me.m_objInspector = Inspector
        ' NewInspector fires before the window is shown. On its first activation the WithEvents
        ' handler already runs for it, so this lambda exits because the inspector is already
        ' tracked.
        AddHandler Inspector.Activate, Sub()
                                           If Me.m_objInspector Is Inspector Then Exit Sub
                                           ' When an older window comes back to the front, this
                                           ' retargets m_objInspector and runs the Activate
                                           ' handler by hand, since rebinding the field does not
                                           ' replay the event that just fired.
                                           Me.m_objInspector = Inspector
                                           m_objInspector_Activate()
                                       End Sub
    End Sub

#End Region

#Region "Message Window Button Handlers"
    Private Sub oBtnRemoveReminder_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                                ByRef CancelDefault As Boolean) Handles oBtnRemoveReminder.Click

        Try

            If m_CurrentItem Is Nothing Then
                Exit Sub
            End If
            If Not TypeOf (m_CurrentItem) Is Outlook.MailItem Then Exit Sub

            Dim sSql As String

            ' Single quotes in EntryID are doubled, so an id containing O'B becomes O''B inside
            ' the SQL literal.
            sSql = "SElect * From Reminders Where MessageId='" & Replace(m_CurrentItem.EntryID, "'", "''") & "'"
            Dim dt As DataTable

            dt = ExecuteQuery(sSql)

            ' Checking for an existing reminder first lets the user be told there is none, instead
            ' of being asked to confirm a removal that would do nothing.
            If dt.Rows.Count = 0 Then
                MsgBox("There is no reminder for this message.", MsgBoxStyle.Information)
                Exit Sub
            End If

            If MsgBox("Are you sure you want to remove reminder from this mail?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
            RemoveReminder(m_CurrentItem)
            MsgBox("Reminder has been removed from this mail.", MsgBoxStyle.Information)

        Catch ex As Exception
            AddToLog(LOG_TYPE.ERROR_CRITICAL, "Exception at oBtnComments: " + ex.Message, Nothing)
        End Try

    End Sub

    Private Sub oBtnReminder_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                                ByRef CancelDefault As Boolean) Handles oBtnReminder.Click

        Try
            ' The license check comes before any item access, so an expired trial only shows the
            ' expired form.
            If _License.TrialExpired Then
                ShowTrialExpiredForm()
                Exit Sub
            End If

            If m_CurrentItem Is Nothing Then
                Exit Sub
            End If
            If Not TypeOf (m_CurrentItem) Is Outlook.MailItem Then Exit Sub
            Dim moInfo As MailMessageInfo

            moInfo = New MailMessageInfo
            ' EntryID is the key the Reminders table uses as MessageId, as the Remove handler's
            ' query shows.
            moInfo.MessageId = m_CurrentItem.EntryID
            moInfo.Subject = m_CurrentItem.Subject

            Dim frmNewReminder As New frmAddReminder
            frmNewReminder.msgInfo = moInfo
            frmNewReminder.m_MailItem = m_CurrentItem

            ' ShowDialog blocks until the form closes, and the form is then disposed. The form
            ' gets the live MailItem as well as the copied id and subject.
            frmNewReminder.ShowDialog()
            frmNewReminder.Dispose()
        Catch ex As Exception
            AddToLog(LOG_TYPE.ERROR_CRITICAL, "Exception at oBtnReminder: " + ex.Message, Nothing)
        End Try

    End Sub

    Private Sub oBtnComments_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                                ByRef CancelDefault As Boolean) Handles oBtnComments.Click

        Try
            ' Same license gate as the reminder button; there is no separate type check because
            ' the field's type already limits it to mail.
            If _License.TrialExpired Then
                ShowTrialExpiredForm()
                Exit Sub
            End If

            If m_CurrentItem Is Nothing Then
                Exit Sub
            End If
            Dim moInfo As New MailMessageInfo
            moInfo.MessageId = m_CurrentItem.EntryID
            moInfo.Subject = m_CurrentItem.Subject

            ' Both must be set before the form shows, since its Load reads msgInfo.
            Dim frmComments As New frmAddComments
            frmComments.msgInfo = moInfo
            frmComments.m_MailItem = m_CurrentItem

            frmComments.ShowDialog()
            frmComments.Dispose()
        Catch ex As Exception
            AddToLog(LOG_TYPE.ERROR_CRITICAL, "Exception at oBtnComments: " + ex.Message, Nothing)
        End Try

    End Sub

    Private Sub oBtnShowMessage_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
                                ByRef CancelDefault As Boolean) Handles oBtnShowMessage.Click
        ' Only an appointment window sets objReminder, so this button does nothing until the
        ' appointment path has run.
        If Not objReminder Is Nothing Then
            Dim EntryId As String = objReminder.EntryID
            ' The appointment's EntryID is mapped to the linked mail's EntryID, and a blank or
            ' whitespace-only result means no mail is linked.
            Dim mailItemId As String = MailItemIDFromAppointmentId(EntryId)

            If mailItemId.Trim() = "" Then
                MsgBox("There is no mail item associated with this reminder.", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Nothing here means the linked mail could not be opened by its EntryID, which is
            ' reported as possibly deleted.
            Dim mailItem As Outlook.MailItem = MailItemFromEntryId(mailItemId)
            If mailItem Is Nothing Then
                MsgBox("There was a problem in accessing mail item associated with this reminder. The item might have been deleted.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            mailItem.Display()

        End If

    End Sub
#End Region
End Class
