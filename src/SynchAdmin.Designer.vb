<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SynchAdmin
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Navigator_Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not _presenter Is Nothing Then _presenter.Dispose()
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.extBase = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.txtScheduleOffset = New System.Windows.Forms.TextBox()
        Me.txtComputerName = New System.Windows.Forms.TextBox()
        Me.txtFamilyId = New System.Windows.Forms.TextBox()
        Me.txtMemberId = New System.Windows.Forms.TextBox()
        Me.txtFINumber = New System.Windows.Forms.TextBox()
        Me.txtErrorNumber = New System.Windows.Forms.TextBox()
        Me.lblLocalAgency = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblComputerName = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblFamilyID = New System.Windows.Forms.Label()
        Me.lblMemberID = New System.Windows.Forms.Label()
        Me.lblFINr = New System.Windows.Forms.Label()
        Me.lblErrorNr = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.txtDatabaseInstance = New System.Windows.Forms.TextBox()
        Me.txtActivationCode = New System.Windows.Forms.TextBox()
        Me.txtAuthorizationKey = New System.Windows.Forms.TextBox()
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        Me.cboLocalAgency = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.cboClinic = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.grpAllocatedIDs = New System.Windows.Forms.GroupBox()
        Me.bsLocalAgency = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsClinic = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsSynchGroup = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsSynchClinic = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsLaptop = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsLaptopInitialization = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsFilteredAgency = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsFilteredClinic = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnRegenerate = New System.Windows.Forms.Button()
        Me.grpAllocatedIDs.SuspendLayout()
        CType(Me.bsLocalAgency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsClinic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsSynchGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsSynchClinic, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsLaptop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsLaptopInitialization, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsFilteredAgency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsFilteredClinic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "LA/Clinic"
        '
        'lblmodifiedDate
        '
        Me.extBase.SetNeverResize(Me.lblmodifiedDate, False)
        Me.extBase.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.extBase.SetNeverResize(Me.lblModifiedUser, False)
        Me.extBase.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.extBase.SetCanBeNegative(Me.txtFocus, False)
        Me.extBase.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.extBase.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.TypeString)
        '
        'txtScheduleOffset
        '
        Me.extBase.SetCanBeNegative(Me.txtScheduleOffset, False)
        Me.extBase.SetIntegerLength(Me.txtScheduleOffset, CType(0, Byte))
        Me.txtScheduleOffset.Location = New System.Drawing.Point(290, 163)
        Me.txtScheduleOffset.MaxLength = 3
        Me.txtScheduleOffset.Name = "txtScheduleOffset"
        Me.txtScheduleOffset.Size = New System.Drawing.Size(53, 20)
        Me.txtScheduleOffset.TabIndex = 404
        Me.extBase.SetValueType(Me.txtScheduleOffset, TALMEBEX.Infrastructure.Control.AcceptedType.TypeInteger)
        '
        'txtComputerName
        '
        Me.extBase.SetCanBeNegative(Me.txtComputerName, False)
        Me.extBase.SetIntegerLength(Me.txtComputerName, CType(0, Byte))
        Me.txtComputerName.Location = New System.Drawing.Point(290, 198)
        Me.txtComputerName.MaxLength = 100
        Me.txtComputerName.Name = "txtComputerName"
        Me.txtComputerName.Size = New System.Drawing.Size(225, 20)
        Me.txtComputerName.TabIndex = 405
        Me.extBase.SetValueType(Me.txtComputerName, TALMEBEX.Infrastructure.Control.AcceptedType.TypeString)
        '
        'txtFamilyId
        '
        Me.extBase.SetCanBeNegative(Me.txtFamilyId, False)
        Me.extBase.SetIntegerLength(Me.txtFamilyId, CType(4, Byte))
        Me.txtFamilyId.Location = New System.Drawing.Point(103, 26)
        Me.txtFamilyId.MaxLength = 4
        Me.txtFamilyId.Name = "txtFamilyId"
        Me.txtFamilyId.Size = New System.Drawing.Size(100, 20)
        Me.txtFamilyId.TabIndex = 0
        Me.extBase.SetValueType(Me.txtFamilyId, TALMEBEX.Infrastructure.Control.AcceptedType.TypeInteger)
        '
        'txtMemberId
        '
        Me.extBase.SetCanBeNegative(Me.txtMemberId, False)
        Me.extBase.SetIntegerLength(Me.txtMemberId, CType(0, Byte))
        Me.txtMemberId.Location = New System.Drawing.Point(103, 52)
        Me.txtMemberId.MaxLength = 4
        Me.txtMemberId.Name = "txtMemberId"
        Me.txtMemberId.Size = New System.Drawing.Size(100, 20)
        Me.txtMemberId.TabIndex = 1
        Me.extBase.SetValueType(Me.txtMemberId, TALMEBEX.Infrastructure.Control.AcceptedType.TypeInteger)
        '
        'txtFINumber
        '
        Me.extBase.SetCanBeNegative(Me.txtFINumber, False)
        Me.extBase.SetIntegerLength(Me.txtFINumber, CType(0, Byte))
        Me.txtFINumber.Location = New System.Drawing.Point(103, 78)
        Me.txtFINumber.MaxLength = 4
        Me.txtFINumber.Name = "txtFINumber"
        Me.txtFINumber.Size = New System.Drawing.Size(100, 20)
        Me.txtFINumber.TabIndex = 2
        Me.extBase.SetValueType(Me.txtFINumber, TALMEBEX.Infrastructure.Control.AcceptedType.TypeInteger)
        '
        'txtErrorNumber
        '
        Me.extBase.SetCanBeNegative(Me.txtErrorNumber, False)
        Me.extBase.SetIntegerLength(Me.txtErrorNumber, CType(0, Byte))
        Me.txtErrorNumber.Location = New System.Drawing.Point(103, 104)
        Me.txtErrorNumber.MaxLength = 4
        Me.txtErrorNumber.Name = "txtErrorNumber"
        Me.txtErrorNumber.Size = New System.Drawing.Size(100, 20)
        Me.txtErrorNumber.TabIndex = 3
        Me.extBase.SetValueType(Me.txtErrorNumber, TALMEBEX.Infrastructure.Control.AcceptedType.TypeInteger)
        '
        'lblLocalAgency
        '
        Me.lblLocalAgency.AutoSize = True
        Me.lblLocalAgency.Location = New System.Drawing.Point(213, 112)
        Me.lblLocalAgency.Name = "lblLocalAgency"
        Me.extBase.SetNeverResize(Me.lblLocalAgency, False)
        Me.extBase.SetRequired(Me.lblLocalAgency, False)
        Me.lblLocalAgency.Size = New System.Drawing.Size(70, 13)
        Me.lblLocalAgency.TabIndex = 408
        Me.lblLocalAgency.Text = "Local Agency"
        Me.lblLocalAgency.UseMnemonic = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(252, 139)
        Me.Label3.Name = "Label3"
        Me.extBase.SetNeverResize(Me.Label3, False)
        Me.extBase.SetRequired(Me.Label3, False)
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 409
        Me.Label3.Text = "Clinic"
        Me.Label3.UseMnemonic = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(199, 163)
        Me.Label4.Name = "Label4"
        Me.extBase.SetNeverResize(Me.Label4, False)
        Me.extBase.SetRequired(Me.Label4, False)
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 410
        Me.Label4.Text = "Schedule Offset"
        Me.Label4.UseMnemonic = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(355, 166)
        Me.Label5.Name = "Label5"
        Me.extBase.SetNeverResize(Me.Label5, False)
        Me.extBase.SetRequired(Me.Label5, False)
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 411
        Me.Label5.Text = "minutes"
        Me.Label5.UseMnemonic = False
        '
        'lblComputerName
        '
        Me.lblComputerName.AutoSize = True
        Me.lblComputerName.Location = New System.Drawing.Point(199, 201)
        Me.lblComputerName.Name = "lblComputerName"
        Me.extBase.SetNeverResize(Me.lblComputerName, False)
        Me.extBase.SetRequired(Me.lblComputerName, False)
        Me.lblComputerName.Size = New System.Drawing.Size(84, 13)
        Me.lblComputerName.TabIndex = 412
        Me.lblComputerName.Text = "Computer Name"
        Me.lblComputerName.UseMnemonic = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(155, 231)
        Me.Label7.Name = "Label7"
        Me.extBase.SetNeverResize(Me.Label7, False)
        Me.extBase.SetRequired(Me.Label7, False)
        Me.Label7.Size = New System.Drawing.Size(132, 13)
        Me.Label7.TabIndex = 413
        Me.Label7.Text = "Database Instance Name:"
        Me.Label7.UseMnemonic = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(200, 257)
        Me.Label9.Name = "Label9"
        Me.extBase.SetNeverResize(Me.Label9, False)
        Me.extBase.SetRequired(Me.Label9, False)
        Me.Label9.Size = New System.Drawing.Size(87, 13)
        Me.Label9.TabIndex = 415
        Me.Label9.Text = "Activation Code:"
        Me.Label9.UseMnemonic = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(191, 284)
        Me.Label11.Name = "Label11"
        Me.extBase.SetNeverResize(Me.Label11, False)
        Me.extBase.SetRequired(Me.Label11, False)
        Me.Label11.Size = New System.Drawing.Size(96, 13)
        Me.Label11.TabIndex = 417
        Me.Label11.Text = "Authorization Key:"
        Me.Label11.UseMnemonic = False
        '
        'lblFamilyID
        '
        Me.lblFamilyID.AutoSize = True
        Me.lblFamilyID.Location = New System.Drawing.Point(46, 29)
        Me.lblFamilyID.Name = "lblFamilyID"
        Me.extBase.SetNeverResize(Me.lblFamilyID, False)
        Me.extBase.SetRequired(Me.lblFamilyID, False)
        Me.lblFamilyID.Size = New System.Drawing.Size(51, 13)
        Me.lblFamilyID.TabIndex = 4
        Me.lblFamilyID.Text = "Family ID"
        Me.lblFamilyID.UseMnemonic = False
        '
        'lblMemberID
        '
        Me.lblMemberID.AutoSize = True
        Me.lblMemberID.Location = New System.Drawing.Point(38, 55)
        Me.lblMemberID.Name = "lblMemberID"
        Me.extBase.SetNeverResize(Me.lblMemberID, False)
        Me.extBase.SetRequired(Me.lblMemberID, False)
        Me.lblMemberID.Size = New System.Drawing.Size(59, 13)
        Me.lblMemberID.TabIndex = 5
        Me.lblMemberID.Text = "Member ID"
        Me.lblMemberID.UseMnemonic = False
        '
        'lblFINr
        '
        Me.lblFINr.AutoSize = True
        Me.lblFINr.Location = New System.Drawing.Point(40, 81)
        Me.lblFINr.Name = "lblFINr"
        Me.extBase.SetNeverResize(Me.lblFINr, False)
        Me.extBase.SetRequired(Me.lblFINr, False)
        Me.lblFINr.Size = New System.Drawing.Size(57, 13)
        Me.lblFINr.TabIndex = 6
        Me.lblFINr.Text = "FI Number"
        Me.lblFINr.UseMnemonic = False
        '
        'lblErrorNr
        '
        Me.lblErrorNr.AutoSize = True
        Me.lblErrorNr.Location = New System.Drawing.Point(26, 107)
        Me.lblErrorNr.Name = "lblErrorNr"
        Me.extBase.SetNeverResize(Me.lblErrorNr, False)
        Me.extBase.SetRequired(Me.lblErrorNr, False)
        Me.lblErrorNr.Size = New System.Drawing.Size(71, 13)
        Me.lblErrorNr.TabIndex = 7
        Me.lblErrorNr.Text = "Error Number"
        Me.lblErrorNr.UseMnemonic = False
        '
        'txtDesc
        '
        Me.txtDesc.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.extBase.SetCanBeNegative(Me.txtDesc, False)
        Me.extBase.SetIntegerLength(Me.txtDesc, CType(0, Byte))
        Me.txtDesc.Location = New System.Drawing.Point(277, 71)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.ReadOnly = True
        Me.txtDesc.Size = New System.Drawing.Size(414, 13)
        Me.txtDesc.TabIndex = 418
        Me.txtDesc.TabStop = False
        Me.extBase.SetValueType(Me.txtDesc, TALMEBEX.Infrastructure.Control.AcceptedType.TypeString)
        '
        'txtDatabaseInstance
        '
        Me.txtDatabaseInstance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDatabaseInstance.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.extBase.SetCanBeNegative(Me.txtDatabaseInstance, False)
        Me.extBase.SetIntegerLength(Me.txtDatabaseInstance, CType(0, Byte))
        Me.txtDatabaseInstance.Location = New System.Drawing.Point(291, 231)
        Me.txtDatabaseInstance.Name = "txtDatabaseInstance"
        Me.txtDatabaseInstance.ReadOnly = True
        Me.txtDatabaseInstance.Size = New System.Drawing.Size(224, 13)
        Me.txtDatabaseInstance.TabIndex = 419
        Me.txtDatabaseInstance.TabStop = False
        Me.extBase.SetValueType(Me.txtDatabaseInstance, TALMEBEX.Infrastructure.Control.AcceptedType.TypeString)
        '
        'txtActivationCode
        '
        Me.txtActivationCode.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtActivationCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.extBase.SetCanBeNegative(Me.txtActivationCode, False)
        Me.extBase.SetIntegerLength(Me.txtActivationCode, CType(0, Byte))
        Me.txtActivationCode.Location = New System.Drawing.Point(290, 257)
        Me.txtActivationCode.Name = "txtActivationCode"
        Me.txtActivationCode.ReadOnly = True
        Me.txtActivationCode.Size = New System.Drawing.Size(224, 13)
        Me.txtActivationCode.TabIndex = 420
        Me.txtActivationCode.TabStop = False
        Me.extBase.SetValueType(Me.txtActivationCode, TALMEBEX.Infrastructure.Control.AcceptedType.TypeString)
        '
        'txtAuthorizationKey
        '
        Me.txtAuthorizationKey.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtAuthorizationKey.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.extBase.SetCanBeNegative(Me.txtAuthorizationKey, False)
        Me.extBase.SetIntegerLength(Me.txtAuthorizationKey, CType(0, Byte))
        Me.txtAuthorizationKey.Location = New System.Drawing.Point(291, 282)
        Me.txtAuthorizationKey.Name = "txtAuthorizationKey"
        Me.txtAuthorizationKey.ReadOnly = True
        Me.txtAuthorizationKey.Size = New System.Drawing.Size(224, 13)
        Me.txtAuthorizationKey.TabIndex = 421
        Me.txtAuthorizationKey.TabStop = False
        Me.extBase.SetValueType(Me.txtAuthorizationKey, TALMEBEX.Infrastructure.Control.AcceptedType.TypeString)
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'cboLocalAgency
        '
        Me.cboLocalAgency.AllowNull = False
        Me.cboLocalAgency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLocalAgency.FormattingEnabled = True
        Me.cboLocalAgency.Location = New System.Drawing.Point(290, 109)
        Me.cboLocalAgency.MyActiveList = Nothing
        Me.cboLocalAgency.MyList = Nothing
        Me.cboLocalAgency.Name = "cboLocalAgency"
        Me.cboLocalAgency.ReadOnly = False
        Me.cboLocalAgency.Size = New System.Drawing.Size(308, 21)
        Me.cboLocalAgency.TabIndex = 402
        Me.cboLocalAgency.Type = TALMEBEX.Infrastructure.Control.AcceptedType.TypeString
        '
        'cboClinic
        '
        Me.cboClinic.AllowNull = False
        Me.cboClinic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClinic.FormattingEnabled = True
        Me.cboClinic.Location = New System.Drawing.Point(290, 136)
        Me.cboClinic.MyActiveList = Nothing
        Me.cboClinic.MyList = Nothing
        Me.cboClinic.Name = "cboClinic"
        Me.cboClinic.ReadOnly = False
        Me.cboClinic.Size = New System.Drawing.Size(308, 21)
        Me.cboClinic.TabIndex = 403
        Me.cboClinic.Type = TALMEBEX.Infrastructure.Control.AcceptedType.TypeString
        '
        'grpAllocatedIDs
        '
        Me.grpAllocatedIDs.Controls.Add(Me.lblErrorNr)
        Me.grpAllocatedIDs.Controls.Add(Me.lblFINr)
        Me.grpAllocatedIDs.Controls.Add(Me.lblMemberID)
        Me.grpAllocatedIDs.Controls.Add(Me.lblFamilyID)
        Me.grpAllocatedIDs.Controls.Add(Me.txtErrorNumber)
        Me.grpAllocatedIDs.Controls.Add(Me.txtFINumber)
        Me.grpAllocatedIDs.Controls.Add(Me.txtMemberId)
        Me.grpAllocatedIDs.Controls.Add(Me.txtFamilyId)
        Me.grpAllocatedIDs.Location = New System.Drawing.Point(236, 308)
        Me.grpAllocatedIDs.Name = "grpAllocatedIDs"
        Me.grpAllocatedIDs.Size = New System.Drawing.Size(236, 143)
        Me.grpAllocatedIDs.TabIndex = 406
        Me.grpAllocatedIDs.TabStop = False
        Me.grpAllocatedIDs.Text = "Allocated IDs"
        '
        'bsFilteredClinic
        '
        Me.bsFilteredClinic.DataSource = Me.bsFilteredAgency
        '
        'btnRegenerate
        '
        Me.btnRegenerate.Location = New System.Drawing.Point(13, 109)
        Me.btnRegenerate.Name = "btnRegenerate"
        Me.btnRegenerate.Size = New System.Drawing.Size(101, 23)
        Me.btnRegenerate.TabIndex = 422
        Me.btnRegenerate.Text = "Regenerate Keys"
        Me.btnRegenerate.UseVisualStyleBackColor = True
        '
        'SynchAdmin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.btnRegenerate)
        Me.Controls.Add(Me.txtAuthorizationKey)
        Me.Controls.Add(Me.txtActivationCode)
        Me.Controls.Add(Me.txtDatabaseInstance)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblComputerName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblLocalAgency)
        Me.Controls.Add(Me.grpAllocatedIDs)
        Me.Controls.Add(Me.txtComputerName)
        Me.Controls.Add(Me.txtScheduleOffset)
        Me.Controls.Add(Me.cboClinic)
        Me.Controls.Add(Me.cboLocalAgency)
        Me.HeaderText = "Synch Admin"
        Me.hpHelp.SetHelpKeyword(Me, "/System_Administration_Panels/System_Wide_Panels/Sync_Admin_Utility.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "SynchAdmin"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.cboLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.cboClinic, 0)
        Me.Controls.SetChildIndex(Me.txtScheduleOffset, 0)
        Me.Controls.SetChildIndex(Me.txtComputerName, 0)
        Me.Controls.SetChildIndex(Me.grpAllocatedIDs, 0)
        Me.Controls.SetChildIndex(Me.lblLocalAgency, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.lblComputerName, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.txtDesc, 0)
        Me.Controls.SetChildIndex(Me.txtDatabaseInstance, 0)
        Me.Controls.SetChildIndex(Me.txtActivationCode, 0)
        Me.Controls.SetChildIndex(Me.txtAuthorizationKey, 0)
        Me.Controls.SetChildIndex(Me.btnRegenerate, 0)
        Me.grpAllocatedIDs.ResumeLayout(False)
        Me.grpAllocatedIDs.PerformLayout()
        CType(Me.bsLocalAgency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsClinic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsSynchGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsSynchClinic, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsLaptop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsLaptopInitialization, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsFilteredAgency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsFilteredClinic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents extBase As TALMEBEX.Infrastructure.Control.WICExtender
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents cboLocalAgency As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents cboClinic As TALMEBEX.Infrastructure.Control.WICComboBox
    Friend WithEvents txtScheduleOffset As System.Windows.Forms.TextBox
    Friend WithEvents txtComputerName As System.Windows.Forms.TextBox
    Friend WithEvents grpAllocatedIDs As System.Windows.Forms.GroupBox
    Friend WithEvents lblErrorNr As System.Windows.Forms.Label
    Friend WithEvents lblFINr As System.Windows.Forms.Label
    Friend WithEvents lblMemberID As System.Windows.Forms.Label
    Friend WithEvents lblFamilyID As System.Windows.Forms.Label
    Friend WithEvents txtErrorNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtFINumber As System.Windows.Forms.TextBox
    Friend WithEvents txtMemberId As System.Windows.Forms.TextBox
    Friend WithEvents txtFamilyId As System.Windows.Forms.TextBox
    Friend WithEvents lblLocalAgency As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblComputerName As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtDatabaseInstance As System.Windows.Forms.TextBox
    Friend WithEvents txtActivationCode As System.Windows.Forms.TextBox
    Friend WithEvents txtAuthorizationKey As System.Windows.Forms.TextBox
    Friend WithEvents bsLocalAgency As System.Windows.Forms.BindingSource
    Friend WithEvents bsClinic As System.Windows.Forms.BindingSource
    Friend WithEvents bsSynchGroup As System.Windows.Forms.BindingSource
    Friend WithEvents bsSynchClinic As System.Windows.Forms.BindingSource
    Friend WithEvents bsLaptop As System.Windows.Forms.BindingSource
    Friend WithEvents bsLaptopInitialization As System.Windows.Forms.BindingSource
    Friend WithEvents bsFilteredAgency As System.Windows.Forms.BindingSource
    Friend WithEvents bsFilteredClinic As System.Windows.Forms.BindingSource
    Friend WithEvents btnRegenerate As System.Windows.Forms.Button

End Class
