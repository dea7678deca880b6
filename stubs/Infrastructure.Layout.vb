' Stand-in for the shell's TALMEBEX.Infrastructure.Layout and .Control libraries: the navigator
' form that data-entry panels inherit, its navigator panel, and the combo box, extender and
' binding that the Synch Admin panel uses.
Imports System.Drawing
Imports TALMEBEX.Infrastructure.Control

Namespace TALMEBEX.Infrastructure.Layout

    ''' <summary>
    ''' The navigator panel: a combo that lists the BindingSource and moves it, and the Add, Edit and
    ''' Delete buttons. Add adds a row through BindingSource.AddNew; Edit raises EditItemClick.
    ''' </summary>
    Public Class NavigatorUserControl
        Inherits UserControl

        Public ReadOnly lblNavigatorLeft As New Label With {.Location = New Point(3, 6), .TextAlign = ContentAlignment.MiddleRight}
        Public ReadOnly cboNavigator As New ComboBox With {.Location = New Point(96, 4), .DropDownStyle = ComboBoxStyle.DropDownList}
        Private ReadOnly btnAdd As New Button With {.Text = "Add", .Location = New Point(540, 3)}
        Private ReadOnly btnEdit As New Button With {.Text = "Edit", .Location = New Point(615, 3)}
        Private ReadOnly btnDelete As New Button With {.Text = "Delete", .Location = New Point(690, 3)}
        Private _bindingSource As BindingSource
        Private _addEnabled, _editEnabled, _deleteEnabled As Boolean
        Private _canAdd, _canEdit, _canDelete As Boolean

        Public Event EditItemClick As EventHandler
        ''' <summary>Raised by ResetCurrent, when the panel leaves adding or editing.</summary>
        Public Event CurrentReset As EventHandler

        Public Sub New()
            Height = 32
            Controls.AddRange(New Windows.Forms.Control() {lblNavigatorLeft, cboNavigator, btnAdd, btnEdit, btnDelete})
            AddHandler btnAdd.Click, AddressOf OnAddClick
            AddHandler btnEdit.Click, AddressOf OnEditClick
            UpdateButtons()
        End Sub

        Public ReadOnly Property CurrentlyAdding As Boolean
        Public ReadOnly Property CurrentlyEditing As Boolean

        Public Property BindingSource As BindingSource
            Get
                Return _bindingSource
            End Get
            Set(ByVal value As BindingSource)
                _bindingSource = value
                cboNavigator.DataSource = value
                ' Keeps the combo on the current row when the list is reset.
                AddHandler value.ListChanged, Sub() cboNavigator.SelectedIndex = If(value.Position < cboNavigator.Items.Count, value.Position, -1)
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return cboNavigator.DisplayMember
            End Get
            Set(ByVal value As String)
                cboNavigator.DisplayMember = value
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return cboNavigator.ValueMember
            End Get
            Set(ByVal value As String)
                cboNavigator.ValueMember = value
            End Set
        End Property

        Public Property NavigatorLabelText As String
            Get
                Return lblNavigatorLeft.Text
            End Get
            Set(ByVal value As String)
                lblNavigatorLeft.Text = value
            End Set
        End Property

        ''' <summary>False blocks moving to another row.</summary>
        Public Property EnableNavigation As Boolean
            Get
                Return cboNavigator.Enabled
            End Get
            Set(ByVal value As Boolean)
                cboNavigator.Enabled = value
            End Set
        End Property

        Public Property NavigatorAddIsUsed As Boolean
            Get
                Return btnAdd.Visible
            End Get
            Set(ByVal value As Boolean)
                btnAdd.Visible = value
            End Set
        End Property

        Public Property NavigatorEditIsUsed As Boolean
            Get
                Return btnEdit.Visible
            End Get
            Set(ByVal value As Boolean)
                btnEdit.Visible = value
            End Set
        End Property

        Public Property NavigatorDeleteIsUsed As Boolean
            Get
                Return btnDelete.Visible
            End Get
            Set(ByVal value As Boolean)
                btnDelete.Visible = value
            End Set
        End Property

        Public Property NavigatorAddIsEnabled As Boolean
            Get
                Return _addEnabled
            End Get
            Set(ByVal value As Boolean)
                _addEnabled = value
                UpdateButtons()
            End Set
        End Property

        Public Property NavigatorEditIsEnabled As Boolean
            Get
                Return _editEnabled
            End Get
            Set(ByVal value As Boolean)
                _editEnabled = value
                UpdateButtons()
            End Set
        End Property

        Public Property NavigatorDeleteIsEnabled As Boolean
            Get
                Return _deleteEnabled
            End Get
            Set(ByVal value As Boolean)
                _deleteEnabled = value
                UpdateButtons()
            End Set
        End Property

        ''' <summary>The user's permissions: Add opens to a user who may add; no button opens beyond them.</summary>
        Public Sub SetPermissions(ByVal canAdd As Boolean, ByVal canEdit As Boolean, ByVal canDelete As Boolean)
            _canAdd = canAdd
            _canEdit = canEdit
            _canDelete = canDelete
            NavigatorAddIsEnabled = canAdd
        End Sub

        ''' <summary>Leaves adding and editing.</summary>
        Public Sub ResetCurrent()
            _CurrentlyAdding = False
            _CurrentlyEditing = False
            UpdateButtons()
            RaiseEvent CurrentReset(Me, EventArgs.Empty)
        End Sub

        Private Sub OnAddClick(ByVal sender As Object, ByVal e As EventArgs)
            _CurrentlyAdding = True
            UpdateButtons()
            _bindingSource.AddNew()
            ' .NET's AddNew moves to the new row; Mono's does not.
            _bindingSource.Position = _bindingSource.Count - 1
        End Sub

        Private Sub OnEditClick(ByVal sender As Object, ByVal e As EventArgs)
            _CurrentlyEditing = True
            UpdateButtons()
            RaiseEvent EditItemClick(Me, EventArgs.Empty)
        End Sub

        Private Sub UpdateButtons()
            Dim idle As Boolean = Not (CurrentlyAdding OrElse CurrentlyEditing)
            btnAdd.Enabled = _addEnabled AndAlso _canAdd AndAlso idle
            btnEdit.Enabled = _editEnabled AndAlso _canEdit AndAlso idle
            btnDelete.Enabled = _deleteEnabled AndAlso _canDelete AndAlso idle
        End Sub
    End Class

    ''' <summary>
    ''' A data-entry form with a header, the navigator panel and the modified-by labels. It applies
    ''' security on load, opens editing on Edit and goes read-only when the navigator is reset.
    ''' </summary>
    Public Class BaseClass_Navigator_Form
        Inherits Form

        Protected _canAdd, _canEdit, _canDelete As Boolean
        Protected Friend WithEvents baseNavigatorUserControl As New NavigatorUserControl With {.Dock = DockStyle.Top}
        Protected Friend txtFocus As New TextBox With {.Name = "txtFocus", .Location = New Point(0, 0), .Size = New Size(1, 1), .TabStop = False}
        Protected Friend lblModifiedUser As New Label With {.Location = New Point(13, 470), .AutoSize = True}
        Protected Friend lblmodifiedDate As New Label With {.Location = New Point(200, 470), .AutoSize = True}
        Private ReadOnly lblHeader As New Label With {.Dock = DockStyle.Top, .Height = 28, .Font = New Font(SystemFonts.DefaultFont.FontFamily, 12, FontStyle.Bold)}

        Public Sub New()
            Controls.AddRange(New Windows.Forms.Control() {txtFocus, lblModifiedUser, lblmodifiedDate, baseNavigatorUserControl, lblHeader})
        End Sub

        Public ReadOnly Property NavigatorControl As NavigatorUserControl
            Get
                Return baseNavigatorUserControl
            End Get
        End Property

        Public Property HeaderText As String
            Get
                Return lblHeader.Text
            End Get
            Set(ByVal value As String)
                lblHeader.Text = value
            End Set
        End Property

        ''' <summary>Rows are validated while they are being added or edited.</summary>
        Protected ReadOnly Property _enableValidate As Boolean
            Get
                Return NavigatorControl.CurrentlyAdding OrElse NavigatorControl.CurrentlyEditing
            End Get
        End Property

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            SetSecurity()
            Dim bindings As New List(Of Binding)
            CollectBindings(Me, bindings)
            For Each sourceBindings In bindings.Where(Function(b) TypeOf b.DataSource Is BindingSource).GroupBy(Function(b) DirectCast(b.DataSource, BindingSource))
                FollowCurrentRow(sourceBindings.Key, sourceBindings.ToList())
            Next
        End Sub

        Private Shared Sub CollectBindings(ByVal parent As Windows.Forms.Control, ByVal bindings As List(Of Binding))
            For Each child As Windows.Forms.Control In parent.Controls
                bindings.AddRange(child.DataBindings.Cast(Of Binding)())
                CollectBindings(child, bindings)
            Next
        End Sub

        ''' <summary>
        ''' Does for a bound source what .NET's binding does and Mono's does not: a property change of
        ''' the current row raises ListChanged(ItemChanged), and a source without rows shows empty text.
        ''' </summary>
        Private Shared Sub FollowCurrentRow(ByVal source As BindingSource, ByVal bindings As List(Of Binding))
            Dim current As INotifyPropertyChanged = Nothing
            Dim relay As PropertyChangedEventHandler = Sub() source.ResetCurrentItem()
            Dim follow As EventHandler = Sub()
                                             If current IsNot Nothing Then RemoveHandler current.PropertyChanged, relay
                                             current = If(source.Position >= 0 AndAlso source.Position < source.Count, TryCast(source.Current, INotifyPropertyChanged), Nothing)
                                             If current IsNot Nothing Then AddHandler current.PropertyChanged, relay
                                             If source.Count = 0 Then bindings.Where(Function(b) b.PropertyName = "Text").ToList().ForEach(Sub(b) b.Control.Text = String.Empty)
                                         End Sub
            AddHandler source.CurrentChanged, follow
            AddHandler source.ListChanged, Sub() follow(source, EventArgs.Empty)
            follow(source, EventArgs.Empty)
        End Sub

        Protected Overridable Sub SetSecurity()
            baseNavigatorUserControl.SetPermissions(_canAdd, _canEdit, _canDelete)
        End Sub

        Protected Overridable Sub OnEditItemClick()
            MakeReadOnly(False)
        End Sub

        Protected Overridable Sub MakeReadOnly(ByVal value As Boolean)
        End Sub

        Private Sub baseNavigatorUserControl_EditItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.EditItemClick
            OnEditItemClick()
        End Sub

        Private Sub baseNavigatorUserControl_CurrentReset(ByVal sender As Object, ByVal e As EventArgs) Handles baseNavigatorUserControl.CurrentReset
            MakeReadOnly(True)
        End Sub
    End Class

End Namespace

Namespace TALMEBEX.Infrastructure.Control

    Public Enum AcceptedType
        TypeString
        TypeInteger
    End Enum

    ''' <summary>A binding of a WIC control to a data member.</summary>
    Public Class WicBinding
        Inherits Binding

        Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean)
            MyBase.New(propertyName, dataSource, dataMember, formattingEnabled)
        End Sub
    End Class

    ''' <summary>A combo that lists MyList (all values) while read-only and MyActiveList (open choices) while editable.</summary>
    Public Class WICComboBox
        Inherits ComboBox

        Private _readOnly As Boolean
        Private _myList As Object
        Private _myActiveList As Object

        Public Property AllowNull As Boolean
        Public Property Type As AcceptedType

        Public Property MyList As Object
            Get
                Return _myList
            End Get
            Set(ByVal value As Object)
                _myList = value
                ShowList()
            End Set
        End Property

        Public Property MyActiveList As Object
            Get
                Return _myActiveList
            End Get
            Set(ByVal value As Object)
                _myActiveList = value
                ShowList()
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(ByVal value As Boolean)
                _readOnly = value
                Enabled = Not value
                ShowList()
            End Set
        End Property

        ''' <summary>Lists the list of the current mode and shows the bound value again.</summary>
        Private Sub ShowList()
            Dim list As Object = If(_readOnly, _myList, _myActiveList)
            If list Is Nothing OrElse DataSource Is list Then Return
            DataSource = list
            If DataBindings.Count > 0 Then DataBindings(0).ReadValue()
        End Sub
    End Class

    ''' <summary>Marks required labels and lets integer boxes take digits only.</summary>
    Public Class WICExtender
        Inherits Component

        Private ReadOnly _integerBoxes As New List(Of Windows.Forms.Control)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub SetRequired(ByVal label As Windows.Forms.Control, ByVal value As Boolean)
            label.ForeColor = If(value, Color.DarkRed, SystemColors.ControlText)
        End Sub

        Public Sub SetValueType(ByVal box As Windows.Forms.Control, ByVal value As AcceptedType)
            RemoveHandler box.KeyPress, AddressOf IntegerBox_KeyPress
            _integerBoxes.Remove(box)
            If value = AcceptedType.TypeInteger Then
                AddHandler box.KeyPress, AddressOf IntegerBox_KeyPress
                _integerBoxes.Add(box)
            End If
        End Sub

        ''' <summary>No negative values are allowed in this stand-in's integer boxes.</summary>
        Public Sub SetCanBeNegative(ByVal box As Windows.Forms.Control, ByVal value As Boolean)
        End Sub

        ''' <summary>The boxes' MaxLength bounds their length in this stand-in.</summary>
        Public Sub SetIntegerLength(ByVal box As Windows.Forms.Control, ByVal value As Byte)
        End Sub

        ''' <summary>This stand-in resizes no control.</summary>
        Public Sub SetNeverResize(ByVal control As Windows.Forms.Control, ByVal value As Boolean)
        End Sub

        ''' <summary>Lets go of the controls.</summary>
        Public Sub CleanUp()
            For Each box As Windows.Forms.Control In _integerBoxes
                RemoveHandler box.KeyPress, AddressOf IntegerBox_KeyPress
            Next
            _integerBoxes.Clear()
        End Sub

        Private Sub IntegerBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar))
        End Sub
    End Class

End Namespace
