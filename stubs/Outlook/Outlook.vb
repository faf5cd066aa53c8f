' Stand-in for Outlook itself (Microsoft.Office.Interop.Outlook), the host program that loads the
' add-in. Only the members the add-in calls: items live in a small in-memory store and get an
' EntryID when saved; the explorer window lists them (the Delete key deletes one), and opening one
' shows its item window (inspector), raising NewInspector, then Activate when it shows and whenever
' it is activated, and Close when it closes.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Outlook
    Public Enum OlItemType
        olMailItem = 0
        olAppointmentItem = 1
    End Enum

    Public Enum OlUserPropertyType
        olText = 1
    End Enum

    Public Class Application
        Friend ReadOnly Store As New Dictionary(Of String, OutlookItem)
        Friend Event StoreChanged()

        Public ReadOnly Property Explorers() As New Explorers
        Public ReadOnly Property Inspectors() As New Inspectors
        Public ReadOnly Property COMAddIns() As New COMAddIns
        Public ReadOnly Property Reminders() As New Reminders
        ''' <summary>
        ''' Nothing in this stub raises Reminder, unlike Outlook, which raises it when a reminder
        ''' comes due.
        ''' </summary>
        Public Event Reminder(ByVal Item As Object)

        Public Sub New()
            Explorers.Items.Add(New Explorer(Me))
        End Sub

        Public Function ActiveExplorer() As Explorer
            Return Explorers.Items(0)
        End Function

        Public Function ActiveInspector() As Inspector
            Return Inspectors.Active
        End Function

        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            If ItemType = OlItemType.olAppointmentItem Then Return New AppointmentItem(Me)
            Return New MailItem(Me)
        End Function

        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return New [NameSpace](Me)
        End Function

        Friend Sub OnStoreChanged()
            RaiseEvent StoreChanged()
        End Sub
    End Class

    Public Class [NameSpace]
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        ''' <summary>
        ''' Fails for an id that is not in the store, as for a deleted item.
        ''' </summary>
        Public Function GetItemFromID(ByVal EntryIDItem As String, Optional ByVal EntryIDStore As Object = Nothing) As Object
            Dim item As OutlookItem = Nothing
            If Not app.Store.TryGetValue(EntryIDItem, item) Then Throw New System.Runtime.InteropServices.COMException("No item with this EntryID is in the store.")
            Return item
        End Function
    End Class

    Public MustInherit Class OutlookItem
        Friend ReadOnly App As Application

        Friend Sub New(ByVal app As Application)
            Me.App = app
        End Sub

        Public Property EntryID() As String = ""
        Public Property Subject() As String = ""
        Public Property Body() As String = ""
        Public ReadOnly Property UserProperties() As New UserProperties

        Public Sub Save()
            If EntryID = "" Then EntryID = Guid.NewGuid().ToString("N").ToUpperInvariant()
            App.Store(EntryID) = Me
            App.OnStoreChanged()
        End Sub

        Public Sub Delete()
            App.Store.Remove(EntryID)
            App.OnStoreChanged()
        End Sub

        ''' <summary>
        ''' Opens the item's window (inspector).
        ''' </summary>
        Public Sub Display()
            App.Inspectors.Open(New Inspector(Me))
        End Sub
    End Class

    Public Class MailItem
        Inherits OutlookItem

        Friend Sub New(ByVal app As Application)
            MyBase.New(app)
        End Sub
    End Class

    Public Class AppointmentItem
        Inherits OutlookItem

        Friend Sub New(ByVal app As Application)
            MyBase.New(app)
        End Sub

        Public Property Start() As Date
        Public Property [End]() As Date
        Public Property AllDayEvent() As Boolean
    End Class

    Public Class UserProperties
        Friend ReadOnly Items As New List(Of UserProperty)

        Public Function Find(ByVal Name As String, Optional ByVal Custom As Object = Nothing) As UserProperty
            Return Items.Find(Function(prop) prop.Name = Name)
        End Function

        Public Function Add(ByVal Name As String, ByVal Type As OlUserPropertyType, Optional ByVal AddToFolderFields As Object = Nothing, Optional ByVal DisplayFormat As Object = Nothing) As UserProperty
            Dim prop As New UserProperty(Me, Name)
            Items.Add(prop)
            Return prop
        End Function
    End Class

    Public Class UserProperty
        Private ReadOnly owner As UserProperties

        Friend Sub New(ByVal owner As UserProperties, ByVal name As String)
            Me.owner = owner
            Me.Name = name
        End Sub

        Public ReadOnly Property Name() As String
        Public Property Value() As Object

        Public Sub Delete()
            owner.Items.Remove(Me)
        End Sub
    End Class

    Public Class Reminders
        ''' <summary>
        ''' No code here raises BeforeReminderShow or ReminderFire, while Outlook raises them as
        ''' reminders are about to show and fire.
        ''' </summary>
        Public Event BeforeReminderShow(ByRef Cancel As Boolean)
        Public Event ReminderFire(ByVal ReminderObject As Reminder)
    End Class

    Public Class Reminder
    End Class

    Public Class Explorers
        Friend ReadOnly Items As New List(Of Explorer)

        Public ReadOnly Property Count() As Integer
            Get
                Return Items.Count
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The main window: its command bars above the list of the store's mails and appointments.
    ''' </summary>
    Public Class Explorer
        Friend ReadOnly Window As New Form With {.Text = "Outlook", .Width = 640, .Height = 400}
        Private ReadOnly list As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
            list.Columns.Add("Item", 110)
            list.Columns.Add("Subject", 480)
            Window.Controls.Add(list)
            CommandBars = New CommandBars(Window)
            AddHandler app.StoreChanged, AddressOf ShowItems
            AddHandler list.DoubleClick, Sub() If list.SelectedItems.Count > 0 Then CType(list.SelectedItems(0).Tag, OutlookItem).Display()
            AddHandler list.KeyDown, Sub(sender, e) If e.KeyCode = Keys.Delete AndAlso list.SelectedItems.Count > 0 Then CType(list.SelectedItems(0).Tag, OutlookItem).Delete()
        End Sub

        Public ReadOnly Property CommandBars() As CommandBars

        ''' <summary>
        ''' Shows the window and runs it until it is closed.
        ''' </summary>
        Public Sub Display()
            ShowItems()
            ' Application.Run blocks until the window closes, whereas Outlook's Explorer.Display
            ' returns once the window is shown.
            System.Windows.Forms.Application.Run(Window)
        End Sub

        Private Sub ShowItems()
            list.Items.Clear()
            For Each item As OutlookItem In app.Store.Values
                Dim row As ListViewItem = list.Items.Add(If(TypeOf item Is MailItem, "Mail", "Appointment"))
                row.SubItems.Add(item.Subject)
                row.Tag = item
            Next
        End Sub
    End Class

    Public Class Inspectors
        Friend Active As Inspector
        Private ReadOnly items As New List(Of Inspector)

        Public Event NewInspector(ByVal Inspector As Inspector)

        Public ReadOnly Property Count() As Integer
            Get
                Return items.Count
            End Get
        End Property

        Friend Sub Open(ByVal inspector As Inspector)
            items.Add(inspector)
            RaiseEvent NewInspector(inspector)
            AddHandler inspector.Activate, Sub() Active = inspector
            AddHandler inspector.Window.FormClosed,
                Sub()
                    items.Remove(inspector)
                    If Active Is inspector Then Active = Nothing
                End Sub
            inspector.Window.Show()
            inspector.Window.Activate()
        End Sub
    End Class

    ''' <summary>
    ''' An item's window: its "Standard" command bar above the item's subject, body and user
    ''' properties.
    ''' </summary>
    Public Class Inspector
        Friend ReadOnly Window As New Form With {.Width = 560, .Height = 320}
        ''' <summary>
        ''' The item text is read-only here, so nothing typed in the window reaches the item, unlike
        ''' Outlook's editable item windows.
        ''' </summary>
        Private ReadOnly view As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True}

        Public Event Activate()
        Public Event Close()

        Friend Sub New(ByVal item As OutlookItem)
            CurrentItem = item
            Window.Controls.Add(view)
            CommandBars = New CommandBars(Window)
            AddHandler item.App.StoreChanged, AddressOf ShowItem
            AddHandler Window.Shown, Sub() RaiseEvent Activate()
            AddHandler Window.Activated, Sub() RaiseEvent Activate()
            AddHandler Window.FormClosed,
                Sub()
                    RemoveHandler item.App.StoreChanged, AddressOf ShowItem
                    RaiseEvent Close()
                End Sub
            ShowItem()
        End Sub

        Public ReadOnly Property CurrentItem() As Object
        Public ReadOnly Property CommandBars() As CommandBars

        Private Sub ShowItem()
            Dim item As OutlookItem = CurrentItem
            Window.Text = item.Subject & If(TypeOf item Is MailItem, " - Message", " - Appointment")
            Dim text As String = "Subject: " & item.Subject & vbCrLf & vbCrLf & item.Body & vbCrLf
            If TypeOf item Is AppointmentItem Then
                text &= vbCrLf & "Start: " & CType(item, AppointmentItem).Start & vbCrLf & "End: " & CType(item, AppointmentItem).End & vbCrLf
            End If
            For Each prop As UserProperty In item.UserProperties.Items
                text &= vbCrLf & prop.Name & ": " & CStr(prop.Value)
            Next
            view.Text = text
        End Sub
    End Class
End Namespace
