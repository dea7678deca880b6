Imports System.Reflection
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.SystemWide.SynchAdmin

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The host's window with the Synch Admin screen opened from its menu, and ways to drive the screen
''' as a user would.
''' </summary>
Public Class OpenScreen
    Implements IDisposable

    ''' <summary>
    ''' The shell starts as a field initializer, so it exists before the constructor body runs; each
    ''' OpenScreen owns its own shell and releases it in Dispose.
    ''' </summary>
    Public ReadOnly Shell As SynchAdminHost.Shell = SynchAdminHost.Shell.Start()
    Public ReadOnly View As SynchAdmin

    ''' <summary>
    ''' The order matters: the window is shown, then the menu item is clicked, and only then is View
    ''' read, because View is the first control the menu action has placed in the main workspace.
    ''' </summary>
    Public Sub New()
        Shell.Show()
        Menu("Synch Admin")
        View = DirectCast(Shell.MainWorkspace.Controls(0), SynchAdmin)
    End Sub

    Public ReadOnly Property Presenter As SynchAdminPresenter
        Get
            ' The presenter is read through reflection from the private "_presenter" field; if
            ' that field is renamed, GetField returns Nothing and this property throws.
            Return DirectCast(GetType(SynchAdmin).GetField("_presenter", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(View), SynchAdminPresenter)
        End Get
    End Property

    Public ReadOnly Property Navigator As NavigatorUserControl
        Get
            Return View.NavigatorControl
        End Get
    End Property

    ''' <summary>The shell's error list.</summary>
    Public ReadOnly Property Messages As String()
        Get
            Return Shell.ErrorList.Items.Cast(Of String)().ToArray()
        End Get
    End Property

    Public Sub Menu(ByVal text As String)
        ' Only top-level menu items are searched, and First throws when no item carries exactly
        ' this text.
        Shell.MainMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(item) item.Text = text).PerformClick()
    End Sub

    Public Function Find(Of T As Control)(ByVal name As String) As T
        ' The search covers every nested child, and Single throws on zero or several matches, so
        ' each control name looked up must be unique within the screen.
        Return DirectCast(View.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Clicks a button of the screen (navigator included) by its text.</summary>
    Public Sub Click(ByVal text As String)
        Dim buttons As New List(Of Button)
        ' The lambda calls itself through its captured variable; each level adds its direct
        ' buttons and then descends, so the navigator's buttons are collected too.
        Dim collect As Action(Of Control) = Sub(parent)
                                                buttons.AddRange(parent.Controls.OfType(Of Button)())
                                                For Each child As Control In parent.Controls
                                                    collect(child)
                                                Next
                                            End Sub
        collect(View)
        ' Single fails if two buttons anywhere in the screen share this text, so button labels
        ' must be unique.
        Dim button As Button = buttons.Single(Function(b) b.Text = text)
        ' A hidden or disabled button fails the test with its text, rather than the click being
        ' attempted on a button the user could not press.
        Assert.True(button.Enabled AndAlso button.Visible, text & " is not offered")
        button.PerformClick()
    End Sub

    ''' <summary>Types into a box and leaves it.</summary>
    Public Sub Type(ByVal boxName As String, ByVal text As String)
        Dim box As TextBox = Find(Of TextBox)(boxName)
        box.Text = text
        ' Setting Text alone leaves the bound object unchanged until validation, so WriteValue
        ' pushes the value now, as leaving the box would.
        box.DataBindings("Text").WriteValue()
    End Sub

    ''' <summary>Chooses a value in a combo and leaves it.</summary>
    Public Sub Choose(ByVal comboName As String, ByVal value As Object)
        Dim combo As WICComboBox = Find(Of WICComboBox)(comboName)
        combo.SelectedValue = value
        ' Only the combo's first binding is written, whatever property it binds.
        combo.DataBindings(0).WriteValue()
    End Sub

    Public Sub MoveTo(ByVal agencyClinicName As String)
        ' FindStringExact gives -1 for an unknown name, which clears the selection instead of
        ' failing.
        Navigator.cboNavigator.SelectedIndex = Navigator.cboNavigator.FindStringExact(agencyClinicName)
    End Sub

    ''' <summary>Chooses Close from the menu and answers the save confirmation; False when none was asked.</summary>
    Public Function Close(ByVal answer As String) As Boolean
        Dim asked As Boolean = False
        ' Menu("Close") stays blocked while a modal confirmation runs its own message loop, and
        ' during that loop this timer ticks every 50 ms, finds the box and clicks the answer. If
        ' no box appears, Menu returns and asked stays False.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = "Save Confirmation").ToList()
                                           asked = True
                                           ' The timer is stopped before clicking, so later ticks
                                           ' cannot look for the box again while it closes.
                                           timer.Stop()
                                           box.Controls.OfType(Of Button)().First(Function(b) b.Text = answer).PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            Menu("Close")
        End Using
        Return asked
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Shell.Dispose()
    End Sub
End Class
