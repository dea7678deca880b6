' Lets a user view and edit sync groups, where each group pairs a local agency and an optional
' clinic with laptop, initialization-key and computer-name data. The injected presenter supplies
' the filtered list, the lookup lists, new placeholder items and validation. The parameterless
' BindData wires, once, a master-detail chain of binding sources: bsSynchGroup feeds bsLaptop,
' which feeds bsLaptopInitialization, and bsSynchGroup also feeds bsSynchClinic. Later rebinding
' only swaps bsSynchGroup's DataSource. Binding events ask the presenter's Validate for a result,
' and that result switches navigation on or off. MakeReadOnly and its variants decide which fields
' are editable and marked required.
Imports TALMEBEX.SystemWide.SynchAdmin.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Control
Imports System.ComponentModel

<Microsoft.Practices.CompositeUI.SmartParts.SmartPart()> _
Public Class SynchAdmin
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Navigator_Form
    Implements ISynchAdmin


    Private _presenter As SynchAdminPresenter = Nothing
    ''' <summary>
    ''' Stays True until the parameterless BindData has finished wiring every binding.
    ''' </summary>
    Private _isLoading As Boolean = True
    Private _isEditing As Boolean = False
    Private _isAdding As Boolean = False
    Private _currentlyEditing As Boolean = False

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' A form that is not top-level can be placed inside another container as a child control.
        Me.TopLevel = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = False
        Me.baseNavigatorUserControl.cboNavigator.Size = New System.Drawing.Size(450, 25)
        Me.baseNavigatorUserControl.lblNavigatorLeft.Size = New System.Drawing.Size(90, 22)
    End Sub


    ''' <summary>
    ''' ObjectBuilder creates a fresh presenter and assigns it here; the setter then points the
    ''' presenter's View back at this form, so the presenter is set before any view method that uses
    ''' it runs.
    ''' </summary>
    <Microsoft.Practices.ObjectBuilder.CreateNewAttribute()> _
    Public WriteOnly Property Presenter() As SynchAdminPresenter
        Set(ByVal Value As SynchAdminPresenter)
            _presenter = Value
            _presenter.View = Me
        End Set

    End Property


    Public ReadOnly Property CurrentBoundItem() As cSyncGroup Implements ISynchAdmin.CurrentBoundItem
        Get
            ' DirectCast gives Nothing when the binding source has no current row, so callers
            ' check for Nothing before using the result.
            Return DirectCast(Me.bsSynchGroup.Current, cSyncGroup)
        End Get
    End Property

    Protected Overrides Sub SetSecurity()
        Dim security As Infrastructure.Interface.IUnitAccess = Me._presenter.Setsecurity("Synch Admin")
        If Not security Is Nothing Then
            Me._canAdd = security.CanAdd
            Me._canEdit = security.CanEdit
            Me._canDelete = security.CanDelete
        Else
            Me._canAdd = False
            Me._canEdit = False
            Me._canDelete = False
        End If
        MyBase.SetSecurity()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        'bind data source during load of form
        _presenter.OnViewReady()
        MyBase.OnLoad(e)
        ' The form opens read-only until the user starts editing.
        Call MakeReadOnly(True)
        Call FilterValues()
    End Sub

    Protected Overrides Sub OnEditItemClick()
        MyBase.OnEditItemClick()
        ' Agency and clinic identify the group, so they are locked while an existing row is
        ' edited.
        Call EditReadOnly()
        Me.txtScheduleOffset.Focus()

        'Enable controls on the panel' 
        Me.baseNavigatorUserControl.EnableNavigation = _
        _presenter.Validate(NavigatorControl.CurrentlyAdding, NavigatorControl.CurrentlyEditing, CType(Me.cboLocalAgency.SelectedValue, Short), CType(Me.cboClinic.SelectedValue, Integer?), Me.CurrentBoundItem)
        'disable edit button after user click edit' 
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False

    End Sub
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements ISynchAdmin.MakeReadOnly
        ' Regenerate is enabled only for a saved row in an editable form: an existing row being
        ' edited enables it, while a new row, whose isNew is True, keeps it off.
        Me.btnRegenerate.Enabled = (Not (Me.CurrentBoundItem Is Nothing) AndAlso Not Me.CurrentBoundItem.isNew) AndAlso Not value
        Me.cboLocalAgency.ReadOnly = value
        Me.cboLocalAgency.TabStop = Not value
        Me.cboClinic.ReadOnly = value
        Me.cboClinic.TabStop = Not value
        Me.txtComputerName.ReadOnly = value
        Me.txtComputerName.TabStop = Not value
        ' Computer name is required only while its label is enabled and the form is editable.
        Me.extBase.SetRequired(Me.lblComputerName, Me.lblComputerName.Enabled AndAlso Not value)
        Me.txtScheduleOffset.ReadOnly = value
        Me.txtScheduleOffset.TabStop = Not value
        Me.txtFamilyId.ReadOnly = value
        Me.txtFamilyId.TabStop = Not value
        Me.txtMemberId.ReadOnly = value
        Me.txtMemberId.TabStop = Not value
        Me.txtErrorNumber.ReadOnly = value
        Me.txtErrorNumber.TabStop = Not value
        Me.txtFINumber.ReadOnly = value
        Me.txtFINumber.TabStop = Not value
        Me.extBase.SetRequired(Me.lblLocalAgency, Not value)
        Me.extBase.SetRequired(Me.lblFamilyID, Not value)
        Me.extBase.SetRequired(Me.lblMemberID, Not value)
        Me.extBase.SetRequired(Me.lblFINr, Not value)
        Me.extBase.SetRequired(Me.lblErrorNr, Not value)


    End Sub
    Protected Sub MakeReadOnlyAdd() Implements ISynchAdmin.MakeReadOnlyAdd
        ' Everything except agency and clinic stays locked while a new group is added, and only
        ' the agency is marked required.
        Call MakeReadOnly(True)
        Call Me.extBase.SetRequired(Me.lblLocalAgency, True)
        Me.cboLocalAgency.ReadOnly = False
        Me.cboLocalAgency.TabStop = True
        Me.cboClinic.ReadOnly = False
        Me.cboClinic.TabStop = True
    End Sub

    Protected Sub EditReadOnlyNDT(ByVal value As Boolean) Implements ISynchAdmin.EditReadOnlyNDT
        ' An empty clinic list falls to the Else branch, which locks the computer name field.
        If Me.bsSynchClinic.Count > 0 Then
            ' A list with rows but no position is moved to its first row, so Current below has a
            ' value.
            If Me.bsSynchClinic.Position < 0 Then
                Me.bsSynchClinic.Position = 0
                Me.bsSynchClinic.ResetBindings(False)
            End If
            If Not (Me.bsSynchClinic.Current Is Nothing) Then
                With DirectCast(Me.bsSynchClinic.Current, cSynchClinic)
                    ' A disconnected clinic always keeps the computer name locked and not
                    ' required, whatever value asks for; a Nothing flag counts as not
                    ' disconnected.
                    If .DisconnectedClinicIn.HasValue AndAlso .DisconnectedClinicIn.Value = True Then
                        Me.txtComputerName.ReadOnly = True
                        Me.txtComputerName.TabStop = False
                        Me.extBase.SetRequired(Me.lblComputerName, False)
                    Else
                        Me.txtComputerName.ReadOnly = value
                        Me.txtComputerName.TabStop = Not value
                        Me.extBase.SetRequired(Me.lblComputerName, Not value)
                    End If

                End With

            End If
        Else
            Me.txtComputerName.ReadOnly = True
            Me.txtComputerName.TabStop = False
            Me.extBase.SetRequired(Me.lblComputerName, False)
        End If
    End Sub
    ''' <summary>
    ''' Rebinds and moves to the row matching the given agency and clinic. Comparing with a Nothing
    ''' clinic ID gives Nothing, which If treats as False, so a row without a clinic never matches.
    ''' If no row matches, the position stays where the rebinding left it. Adding and editing end
    ''' before the rebinding, so the saved rows are not validated as new ones.
    ''' </summary>
    Public Sub BindData(ByVal ffLocalAgencyId As Short, ByVal ffClinicId As Integer?) Implements ISynchAdmin.BindData
        Dim counter As Integer
        Me.NavigatorControl.ResetCurrent()
        Me.bsSynchGroup.DataSource = Me._presenter.Data.FilteredList
        Me.bsSynchGroup.ResetBindings(False)
        Me.NavigatorControl.Refresh()
        Me.NavigatorControl.EnableNavigation = True
        ' Edit is offered only when the filtered list has at least one row.
        If Me._presenter.Data.FilteredList.Count > 0 Then
            Me.NavigatorControl.NavigatorEditIsEnabled = True
        Else
            Me.NavigatorControl.NavigatorEditIsEnabled = False

        End If
        ' Linear scan where the first match wins: for rows (3,7) and (3,8), a call with agency 3
        ' and clinic 8 stops at position 1.
        For counter = 0 To Me.bsSynchGroup.Count - 1
            If DirectCast(Me.bsSynchGroup.Item(counter), cSyncGroup).FFLocalAgencyID = ffLocalAgencyId AndAlso DirectCast(Me.bsSynchGroup.Item(counter), cSyncGroup).FFClinicID = ffClinicId Then
                Me.bsSynchGroup.Position = counter
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Wiring runs once: adding a second binding for the same control property throws, so later
    ''' refreshes use FilterValues or the other BindData overload.
    ''' </summary>
    Public Sub BindData() Implements ISynchAdmin.BindData
        _isEditing = False
        ' Agency and clinic lists are bound before the SelectedValue bindings, so the combos have
        ' items when the row values reach them.
        Me.BindAgency()
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = True
        Me.bsSynchGroup.DataSource = _presenter.Data.FilteredList
        'Finish to bind after reset current
        Me.NavigatorControl.BindingSource = bsSynchGroup
        Me.NavigatorControl.DisplayMember = "AgencyClinicName"
        Me.NavigatorControl.ValueMember = "ID"
        Me.cboLocalAgency.DataBindings.Add(New WicBinding("SelectedValue", _
                                            bsSynchGroup, "FFLocalAgencyID", True))
        Me.cboClinic.DataBindings.Add(New WicBinding("SelectedValue", _
                                            bsSynchGroup, "FFClinicID", True))
        ' Setting a parent binding source as DataSource and a list property as DataMember makes
        ' each child list follow the parent's current row.
        Me.bsLaptop.DataSource = Me.bsSynchGroup
        Me.bsLaptop.DataMember = "cLaptopList"
        Me.bsLaptopInitialization.DataSource = Me.bsLaptop
        Me.bsLaptopInitialization.DataMember = "cLaptopInitializationList"
        Me.bsSynchClinic.DataSource = Me.bsSynchGroup
        Me.bsSynchClinic.DataMember = "cSynchClinicList"
        Me.txtDesc.DataBindings.Add("Text", Me.bsSynchGroup, "InformationDesc", True)
        Me.txtComputerName.DataBindings.Add("Text", Me.bsSynchClinic, "NDTComputerNm", True)
        ' txtComputerName now has two bindings, Text and Enabled; other methods check for a Count
        ' above 1 before reading the Enabled one by name.
        Me.txtComputerName.DataBindings.Add("Enabled", Me.bsSynchGroup, "ValidNDTGroup", True)
        Me.txtDatabaseInstance.DataBindings.Add("Text", Me.bsSynchClinic, "NDTInstanceNm", True)
        Me.txtScheduleOffset.DataBindings.Add("Text", Me.bsLaptop, "ScheduleOffset", True)
        ' The pattern "###0" shows whole numbers without group separators, so 12345 displays as
        ' "12345".
        Me.txtScheduleOffset.DataBindings("Text").FormatString = "###0"
        Me.txtActivationCode.DataBindings.Add("Text", Me.bsLaptopInitialization, "InitialValidationKey", True)
        Me.txtAuthorizationKey.DataBindings.Add("Text", Me.bsLaptopInitialization, "AuthorizationKey", True)
        Me.txtActivationCode.DataBindings.Add("Visible", Me.bsSynchGroup, "ValidGroup", True)
        Me.txtAuthorizationKey.DataBindings.Add("Visible", Me.bsSynchGroup, "ValidNDTGroup", True)
        ' OnPropertyChanged writes each edit to the row at once, so the validation in ListChanged
        ' sees it at once.
        Me.txtFamilyId.DataBindings.Add("Text", Me.bsLaptopInitialization, "FFFamilyIDDisplay", True, DataSourceUpdateMode.OnPropertyChanged, Nothing, "###0")
        Me.txtMemberId.DataBindings.Add("Text", Me.bsLaptopInitialization, "FFMemberIDDisplay", True, DataSourceUpdateMode.OnPropertyChanged, Nothing, "###0")
        Me.txtErrorNumber.DataBindings.Add("Text", Me.bsLaptopInitialization, "FFErrorIDDisplay", True, DataSourceUpdateMode.OnPropertyChanged, Nothing, "###0")
        Me.txtFINumber.DataBindings.Add("Text", Me.bsLaptopInitialization, "FINrDisplay", True, DataSourceUpdateMode.OnPropertyChanged, Nothing, "###0")
        ' Only from here on does _isLoading report that wiring is complete.
        _isLoading = False
    End Sub
    ''' <summary>
    ''' Each combo gets two lists: the full agency list from GetLocalAgency and the one from
    ''' GetActiveUnsetLAClinic.
    ''' </summary>
    Public Sub BindAgency()
        Me.bsLocalAgency.DataSource = _presenter.GetLocalAgency
        Me.bsFilteredAgency.DataSource = _presenter.GetActiveUnsetLAClinic
        Me.cboLocalAgency.DisplayMember = "LocalAgency_FFID_Name"
        Me.cboLocalAgency.ValueMember = "FFLocalAgencyID"
        Me.cboLocalAgency.MyList = Me.bsLocalAgency
        Me.cboLocalAgency.MyActiveList = Me.bsFilteredAgency
        Call Me.BindClinic()

    End Sub
    Private Sub BindClinic()
        ' DataMember is set before DataSource, and the clinic source hangs off the agency source,
        ' so the combo lists only the clinics of the current agency.
        Me.bsClinic.DataMember = "cClinicListList"
        Me.bsClinic.DataSource = Me.bsLocalAgency
        Me.bsFilteredClinic.DataMember = "cClinicListList"
        Me.bsFilteredClinic.DataSource = Me.bsFilteredAgency
        Me.cboClinic.DisplayMember = "ClinicFFID_ClinicName"
        Me.cboClinic.ValueMember = "FFClinicID"
        Me.cboClinic.MyList = Me.bsClinic
        Me.cboClinic.MyActiveList = Me.bsFilteredClinic

    End Sub
    Public Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor) Implements ISynchAdmin.SetCursor
        Me.Cursor = theCursor
    End Sub
    Public Sub SetFocus() Implements ISynchAdmin.SetFocus
        Me.txtFocus.Focus()
    End Sub
    Public Sub PrepareToClose() Implements ISynchAdmin.PrepareToClose
        If Not Me.bsSynchGroup Is Nothing Then
            ' List-change events are silenced before the source is dropped; clearing this
            ' WithEvents field also detaches its Handles subscriptions.
            Me.bsSynchGroup.RaiseListChangedEvents = False
            Me.bsSynchGroup = Nothing

        End If
        ' The Nothing checks make a second call skip both blocks.
        If Not Me.extBase Is Nothing Then
            Me.extBase.CleanUp()
            Me.extBase.Dispose()
            Me.extBase = Nothing
        End If

    End Sub

    Private Sub EditReadOnly()
        Me.extBase.SetRequired(Me.lblLocalAgency, False)
        Me.cboLocalAgency.ReadOnly = True
        Me.cboLocalAgency.TabStop = False
        Me.cboClinic.ReadOnly = True
        Me.cboClinic.TabStop = False
    End Sub
    'This function is made for additional filtering
    Private Sub FilterValues()
        ' Rebinds the presenter's filtered list without resetting the navigator, then enables Edit
        ' only when the list has rows.
        Me.bsSynchGroup.DataSource = Me._presenter.Data.FilteredList
        Me.bsSynchGroup.ResetBindings(False)
        If Me._presenter.Data.FilteredList.Count > 0 Then
            Me.NavigatorControl.NavigatorEditIsEnabled = True
        Else
            Me.NavigatorControl.NavigatorEditIsEnabled = False

        End If
    End Sub

    ''' <summary>
    ''' One handler serves all three sources, so each of them gets its new item from
    ''' CreateNewPlaceholderSyncGroup.
    ''' </summary>
    Private Sub bsSynchGroup_AddingNew(ByVal sender As Object, ByVal e As AddingNewEventArgs) Handles bsSynchGroup.AddingNew, bsLaptop.AddingNew, bsLaptopInitialization.AddingNew
        ' The active agency list is reloaded so the choices reflect the current state before a new
        ' group is filled in.
        Me.bsFilteredAgency.DataSource = _presenter.GetActiveUnsetLAClinic
        e.NewObject = Me._presenter.CreateNewPlaceholderSyncGroup()
        ' New rows open fully editable.
        Call Me.MakeReadOnly(False)
    End Sub
    Private Sub bsSynchGroup_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsSynchGroup.CurrentChanged, bsSynchClinic.CurrentChanged, bsLaptop.CurrentChanged, bsLaptopInitialization.CurrentChanged
        If Not Me.CurrentBoundItem Is Nothing Then
            ' The combos' SelectedValue bindings are re-read before Validate, because Validate
            ' takes its agency and clinic from the combos, not from the row.
            If Me.cboLocalAgency.DataBindings.Count > 0 Then
                Me.cboLocalAgency.DataBindings(0).ReadValue()
            End If
            If Me.cboClinic.DataBindings.Count > 0 Then
                Me.cboClinic.DataBindings(0).ReadValue()
            End If
            ' Validation runs only while the base form's _enableValidate flag is set; a failed
            ' result disables navigation, so the user cannot leave an invalid row.
            If Me._enableValidate Then
                Dim validateResult As Boolean = Me._presenter.Validate(Me.NavigatorControl.CurrentlyAdding, _
                                                 Me.NavigatorControl.CurrentlyEditing, _
                                                 CType(Me.cboLocalAgency.SelectedValue, Short), _
                                                 CType(Me.cboClinic.SelectedValue, Integer?), Me.CurrentBoundItem)
                Call Me.SetControls()
                Me.baseNavigatorUserControl.EnableNavigation = validateResult
            End If
        End If
    End Sub
    Private Sub bsSynchGroup_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsSynchClinic.ListChanged, bsSynchGroup.ListChanged, bsLaptop.ListChanged, bsLaptopInitialization.ListChanged
        ' Skips when no presenter has been set yet.
        If Not Me._presenter Is Nothing AndAlso Me._enableValidate Then
            ' Only added or changed items trigger validation; removals and resets do not.
            If e.ListChangedType = ListChangedType.ItemAdded Or e.ListChangedType = ListChangedType.ItemChanged Then
                Dim validateResult As Boolean = Me._presenter.Validate(Me.NavigatorControl.CurrentlyAdding, _
                                                    Me.NavigatorControl.CurrentlyEditing, _
                                                    CType(Me.cboLocalAgency.SelectedValue, Short), _
                                                    CType(Me.cboClinic.SelectedValue, Integer?), Me.CurrentBoundItem)
                Call Me.SetControls()
                Me.baseNavigatorUserControl.EnableNavigation = validateResult
            End If
        End If
    End Sub
    Private Sub SetControls()
        If Me.NavigatorControl.CurrentlyAdding Then
            ' A Count above 1 means the Visible binding added in BindData exists; it is re-read
            ' because ValidGroup and ValidNDTGroup can change while a new row is filled in.
            If Me.txtActivationCode.DataBindings.Count > 1 Then
                Me.txtActivationCode.DataBindings("Visible").ReadValue()
            End If
            If Me.txtAuthorizationKey.DataBindings.Count > 1 Then
                Me.txtAuthorizationKey.DataBindings("Visible").ReadValue()
            End If
            ' GetAgencyClinicName is called only for a row whose ValidGroup is True.
            If Not Me.CurrentBoundItem Is Nothing AndAlso Me.CurrentBoundItem.ValidGroup Then
                Me._presenter.GetAgencyClinicName(Me.CurrentBoundItem)
            End If
            If Not Me.CurrentBoundItem Is Nothing Then
                Dim agencyClinicName As String
                ' Example: agency 12 with clinic 5 gives "12/5", while agency 12 with clinic
                ' Nothing or 0 gives "12/0".
                If Not Me.CurrentBoundItem.FFClinicID Is Nothing AndAlso Me.CurrentBoundItem.FFClinicID > 0 Then
                    agencyClinicName = Me.CurrentBoundItem.FFLocalAgencyID.ToString & "/" & Me.CurrentBoundItem.FFClinicID.Value.ToString
                Else
                    agencyClinicName = Me.CurrentBoundItem.FFLocalAgencyID.ToString & "/0"
                End If
                If Me.CurrentBoundItem.Disconnected Then
                    Me.CurrentBoundItem.InformationDesc = "Information about disconnected server for " & agencyClinicName
                Else
                    Me.CurrentBoundItem.InformationDesc = "Information about NDT server for " & agencyClinicName
                End If
            End If
            ' The description is set in code rather than typed, so the text box re-reads it to
            ' show the new value.
            If Not Me.txtDesc.DataBindings.Count = 0 Then
                Me.txtDesc.DataBindings(0).ReadValue()
            End If
        End If
        ' This part runs whether or not a row is being added: computer name's Enabled state and
        ' required mark both follow ValidNDTGroup.
        If Not Me.CurrentBoundItem Is Nothing Then
            If Me.txtComputerName.DataBindings.Count > 1 Then
                Me.txtComputerName.DataBindings("Enabled").ReadValue()
            End If
            Me.extBase.SetRequired(Me.lblComputerName, Me.CurrentBoundItem.ValidNDTGroup)
        End If

    End Sub

    Private Sub txtScheduleOffset_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtScheduleOffset.Leave
        ' TabStop is True only while MakeReadOnly has made the field editable, so a locked empty
        ' field is left alone; an editable empty one becomes "0" through implicit conversion.
        If String.IsNullOrEmpty(Me.txtScheduleOffset.Text) AndAlso Me.txtScheduleOffset.TabStop Then
            Me.txtScheduleOffset.Text = 0
        End If

    End Sub

    Private Sub txtFamilyId_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFamilyId.Leave
        ' Same rule as the schedule offset: an editable empty family ID becomes "0".
        If String.IsNullOrEmpty(Me.txtFamilyId.Text) AndAlso Me.txtFamilyId.TabStop Then
            Me.txtFamilyId.Text = 0
        End If

    End Sub
    Private Sub txtFINumber_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFINumber.Leave
        ' Same rule: an editable empty FI number becomes "0".
        If String.IsNullOrEmpty(Me.txtFINumber.Text) AndAlso Me.txtFINumber.TabStop Then
            Me.txtFINumber.Text = 0
        End If

    End Sub
    Private Sub txtErrorNumber_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtErrorNumber.Leave
        ' Same rule: an editable empty error number becomes "0".
        If String.IsNullOrEmpty(Me.txtErrorNumber.Text) AndAlso Me.txtErrorNumber.TabStop Then
            Me.txtErrorNumber.Text = 0
        End If

    End Sub
    Private Sub txtMemberId_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemberId.Leave
        ' Same rule: an editable empty member ID becomes "0".
        If String.IsNullOrEmpty(Me.txtMemberId.Text) AndAlso Me.txtMemberId.TabStop Then
            Me.txtMemberId.Text = 0
        End If

    End Sub
    Private Sub btnRegenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegenerate.Click
        ' The presenter changes the keys on the current row; both key boxes then re-read their
        ' Text bindings to show the new values, and each box's Count above 1 confirms that
        ' BindData added its bindings.
        Me._presenter.RegenerateKeys(Me.CurrentBoundItem)
        If Me.txtAuthorizationKey.DataBindings.Count > 1 Then
            Me.txtAuthorizationKey.DataBindings("Text").ReadValue()
        End If
        If Me.txtActivationCode.DataBindings.Count > 1 Then
            Me.txtActivationCode.DataBindings("Text").ReadValue()
        End If
    End Sub
End Class
