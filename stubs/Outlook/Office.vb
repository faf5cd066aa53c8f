' Stand-in for Office's command bars (Microsoft.Office.Core) and the add-in registry that Outlook
' hands its add-ins (COMAddIns). Only the members the add-in calls; each command bar
' is shown as a Windows Forms toolbar of its window, and clicking a button raises its Click.

Namespace Microsoft.Office.Core
    Public Enum MsoBarPosition
        msoBarTop = 1
    End Enum

    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Enum MsoButtonStyle
        msoButtonIconAndCaption = 3
    End Enum

    ''' <summary>
    ''' The command bars of one window; every window starts with its "Standard" bar.
    ''' </summary>
    Public Class CommandBars
        Private ReadOnly bars As New List(Of CommandBar)
        Private ReadOnly host As Control

        Friend Sub New(ByVal host As Control)
            Me.host = host
            Add("Standard").Visible = True
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return bars.Count
            End Get
        End Property

        ''' <summary>
        ''' By its 1-based index or by its name.
        ''' </summary>
        Public Function Item(ByVal Index As Object) As CommandBar
            ' A name that matches no bar gives Nothing in this stub, where Office's CommandBars
            ' raises an error.
            If TypeOf Index Is String Then Return bars.Find(Function(bar) bar.Name = CStr(Index))
            Return bars(CInt(Index) - 1)
        End Function

        ''' <summary>
        ''' Position, MenuBar and Temporary are ignored: every bar docks at the top, while Office
        ''' places a bar by Position and drops a Temporary one when the application closes.
        ''' </summary>
        Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBar
            Dim bar As New CommandBar(CStr(Name))
            bars.Add(bar)
            host.Controls.Add(bar.Strip)
            bar.Strip.SendToBack()
            Return bar
        End Function
    End Class

    Public Class CommandBar
        Friend ReadOnly Strip As New ToolStrip With {.Dock = DockStyle.Top, .Visible = False}
        Private _Visible As Boolean

        Friend Sub New(ByVal name As String)
            Me.Name = name
            Controls = New CommandBarControls(Me)
        End Sub

        Public ReadOnly Property Name() As String
        Public ReadOnly Property Controls() As CommandBarControls
        Public Property Position() As MsoBarPosition

        Public Property Visible() As Boolean
            Get
                Return _Visible
            End Get
            Set(ByVal value As Boolean)
                _Visible = value
                Strip.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' Only Tag is compared here; Type, Id, Visible and Recursive are ignored, while Office's
        ''' FindControl filters by each argument given.
        ''' </summary>
        Public Function FindControl(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Tag As Object = Nothing, Optional ByVal Visible As Object = Nothing, Optional ByVal Recursive As Object = Nothing) As CommandBarButton
            Return Controls.Buttons.Find(Function(button) button.Tag = CStr(Tag))
        End Function
    End Class

    Public Class CommandBarControls
        Friend ReadOnly Buttons As New List(Of CommandBarButton)
        Private ReadOnly bar As CommandBar

        Friend Sub New(ByVal bar As CommandBar)
            Me.bar = bar
        End Sub

        ''' <summary>
        ''' Type is ignored and a button always comes back, where Office adds a control of the given
        ''' Type.
        ''' </summary>
        Public Function Add(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBarButton
            Dim button As New CommandBarButton(Me)
            Buttons.Add(button)
            bar.Strip.Items.Add(button.Item)
            Return button
        End Function

        Friend Sub Remove(ByVal button As CommandBarButton)
            Buttons.Remove(button)
            bar.Strip.Items.Remove(button.Item)
        End Sub
    End Class

    Public Class CommandBarButton
        Friend ReadOnly Item As New ToolStripButton
        Private ReadOnly owner As CommandBarControls
        Private _Visible As Boolean = True

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        Friend Sub New(ByVal owner As CommandBarControls)
            Me.owner = owner
            AddHandler Item.Click, Sub() Execute()
        End Sub

        Public Property Caption() As String
            Get
                Return Item.Text
            End Get
            Set(ByVal value As String)
                Item.Text = value
            End Set
        End Property

        Public Property Tag() As String = ""
        Public Property Style() As MsoButtonStyle
        Public Property FaceId() As Integer
        Public Property BeginGroup() As Boolean
        Public Property OnAction() As String = ""
        Public Property Picture() As stdole.IPictureDisp
        Public Property Mask() As stdole.IPictureDisp

        Public Property Visible() As Boolean
            Get
                Return _Visible
            End Get
            Set(ByVal value As Boolean)
                _Visible = value
                Item.Visible = value
            End Set
        End Property

        Public Sub Delete()
            owner.Remove(Me)
        End Sub

        ''' <summary>
        ''' Runs the button's action, as a click on it does.
        ''' </summary>
        Public Sub Execute()
            Dim cancelDefault As Boolean
            RaiseEvent Click(Me, cancelDefault)
        End Sub
    End Class

    Public Class COMAddIns
        Private ReadOnly addIns As New List(Of COMAddIn)

        Public Function Item(ByVal Index As Object) As COMAddIn
            Return addIns.Find(Function(addIn) addIn.ProgID = CStr(Index))
        End Function

        ''' <summary>
        ''' The host registers each add-in it loads.
        ''' </summary>
        Public Sub Add(ByVal addIn As COMAddIn)
            addIns.Add(addIn)
        End Sub
    End Class

    Public Class COMAddIn
        Public Sub New(ByVal progId As String)
            Me.ProgID = progId
        End Sub

        Public ReadOnly Property ProgID() As String
        Public Property [Object]() As Object
    End Class
End Namespace
