<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IncomeResidency
    Inherits Infrastructure.Layout.BaseClass_Navigator_Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.NavigatorIncomeDetermination = New TALMEBEX.Infrastructure.Control.NavigatorUserControl()
        Me.bsIncomeDeterm = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsIncomeFamily = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsBenefitFamily = New System.Windows.Forms.BindingSource(Me.components)
        Me.colSources = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colProof = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colAmount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPeriod = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colNote = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnRemoveRow = New System.Windows.Forms.Button()
        Me.btnAddRow = New System.Windows.Forms.Button()
        Me.lblAffidavitReason = New System.Windows.Forms.Label()
        Me.grpLink = New System.Windows.Forms.GroupBox()
        Me.llbAdjunctEligibility = New System.Windows.Forms.LinkLabel()
        Me.lblHouseholdSize = New System.Windows.Forms.Label()
        Me.lblCalculationPeriod = New System.Windows.Forms.Label()
        Me.lblEligibilityIncomeGuideline = New System.Windows.Forms.Label()
        Me.lblCalculatedIncome = New System.Windows.Forms.Label()
        Me.lblCalculationPeriodData = New System.Windows.Forms.Label()
        Me.lblEligibilityIncomeGuidelineData = New System.Windows.Forms.Label()
        Me.lblCalculatedIncomeData = New System.Windows.Forms.Label()
        Me.btnCheckEligibility = New System.Windows.Forms.Button()
        Me.btnImportSources = New System.Windows.Forms.Button()
        Me.WicExtender1 = New TALMEBEX.Infrastructure.Control.WICExtender(Me.components)
        Me.lblIncomeDetermination = New System.Windows.Forms.Label()
        Me.mtxtHouseholdSize = New System.Windows.Forms.TextBox()
        Me.grdIncomeDetermination = New TALMEBEX.Infrastructure.Control.WICDataGridView()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IncDIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colIncomeSourceCd = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colDetermMethodCd = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colIncomeAmt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colImage = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colDetermPeriodCd = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colNotes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bsDetermDetail = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnSignature = New System.Windows.Forms.Button()
        Me.cboAffidavitReason = New TALMEBEX.Infrastructure.Control.WICComboBox()
        Me.hpHelp = New System.Windows.Forms.HelpProvider()
        CType(Me.bsIncomeDeterm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsIncomeFamily, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsBenefitFamily, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLink.SuspendLayout()
        CType(Me.grdIncomeDetermination, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsDetermDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.BindingSource = Me.bsIncomeFamily
        Me.baseNavigatorUserControl.Location = New System.Drawing.Point(-1, 25)
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = False
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "Economic Unit"
        Me.baseNavigatorUserControl.Size = New System.Drawing.Size(819, 25)
        '
        'lblmodifiedDate
        '
        Me.lblmodifiedDate.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsIncomeDeterm, "LocalModifiedDate", True))
        Me.WicExtender1.SetNeverResize(Me.lblmodifiedDate, False)
        Me.WicExtender1.SetRequired(Me.lblmodifiedDate, False)
        Me.lblmodifiedDate.UseMnemonic = False
        '
        'lblModifiedUser
        '
        Me.lblModifiedUser.DataBindings.Add(New TALMEBEX.Infrastructure.Control.WicBinding("Text", Me.bsIncomeDeterm, "ModifiedUserName", True))
        Me.WicExtender1.SetNeverResize(Me.lblModifiedUser, False)
        Me.WicExtender1.SetRequired(Me.lblModifiedUser, False)
        Me.lblModifiedUser.UseMnemonic = False
        '
        'txtFocus
        '
        Me.WicExtender1.SetCanBeNegative(Me.txtFocus, False)
        Me.WicExtender1.SetIntegerLength(Me.txtFocus, CType(0, Byte))
        Me.WicExtender1.SetValueType(Me.txtFocus, TALMEBEX.Infrastructure.Control.AcceptedType.[String])
        '
        'NavigatorIncomeDetermination
        '
        Me.NavigatorIncomeDetermination.AnyError = False
        Me.NavigatorIncomeDetermination.BindingSource = Me.bsIncomeDeterm
        Me.NavigatorIncomeDetermination.CurrentlyAdding = False
        Me.NavigatorIncomeDetermination.CurrentlyEditing = False
        Me.NavigatorIncomeDetermination.DateValue = New Date(CType(0, Long))
        Me.NavigatorIncomeDetermination.DisplayMember = "ShortDate"
        Me.NavigatorIncomeDetermination.Location = New System.Drawing.Point(0, 52)
        Me.NavigatorIncomeDetermination.MychildNavigator = Nothing
        Me.NavigatorIncomeDetermination.MyParentNavigator = Nothing
        Me.NavigatorIncomeDetermination.Name = "NavigatorIncomeDetermination"
        Me.NavigatorIncomeDetermination.NavigatorAddIsEnabled = True
        Me.NavigatorIncomeDetermination.NavigatorAddIsUsed = True
        Me.NavigatorIncomeDetermination.NavigatorDeleteIsEnabled = True
        Me.NavigatorIncomeDetermination.NavigatorDeleteIsUsed = True
        Me.NavigatorIncomeDetermination.NavigatorEditIsEnabled = True
        Me.NavigatorIncomeDetermination.NavigatorEditIsUsed = True
        Me.NavigatorIncomeDetermination.NavigatorLabelText = "Record Dates"
        Me.NavigatorIncomeDetermination.PenEnabled = False
        Me.NavigatorIncomeDetermination.PenVisible = False
        Me.NavigatorIncomeDetermination.Size = New System.Drawing.Size(819, 25)
        Me.NavigatorIncomeDetermination.TabIndex = 0
        Me.NavigatorIncomeDetermination.UseDateTimeOffset = False
        Me.NavigatorIncomeDetermination.ValueMember = "ID"
        '
        'bsIncomeDeterm
        '
        Me.bsIncomeDeterm.AllowNew = True
        Me.bsIncomeDeterm.DataMember = "cIncomeDetermList"
        Me.bsIncomeDeterm.DataSource = Me.bsIncomeFamily
        '
        'bsIncomeFamily
        '
        Me.bsIncomeFamily.AllowNew = False
        Me.bsIncomeFamily.DataMember = "cIncomeFamilyList"
        Me.bsIncomeFamily.DataSource = Me.bsBenefitFamily
        '
        'bsBenefitFamily
        '
        Me.bsBenefitFamily.AllowNew = True
        Me.bsBenefitFamily.DataMember = "cBenefitFamilyList"
        Me.bsBenefitFamily.DataSource = GetType(TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.cBenefitFamilyDatasetEntity)
        '
        'colSources
        '
        Me.colSources.HeaderText = "Sources"
        Me.colSources.Name = "colSources"
        Me.colSources.Width = 170
        '
        'colProof
        '
        Me.colProof.HeaderText = "Proof"
        Me.colProof.Name = "colProof"
        '
        'colAmount
        '
        Me.colAmount.HeaderText = "Amount"
        Me.colAmount.MaxInputLength = 10
        Me.colAmount.Name = "colAmount"
        Me.colAmount.Width = 50
        '
        'colPeriod
        '
        Me.colPeriod.HeaderText = "Period"
        Me.colPeriod.Name = "colPeriod"
        '
        'colNote
        '
        Me.colNote.HeaderText = "Note"
        Me.colNote.MaxInputLength = 30
        Me.colNote.Name = "colNote"
        Me.colNote.Width = 150
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.Enabled = False
        Me.btnRemoveRow.Location = New System.Drawing.Point(25, 264)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(93, 23)
        Me.btnRemoveRow.TabIndex = 8
        Me.btnRemoveRow.Text = "&Remove Row"
        Me.btnRemoveRow.UseVisualStyleBackColor = True
        '
        'btnAddRow
        '
        Me.btnAddRow.Enabled = False
        Me.btnAddRow.Location = New System.Drawing.Point(25, 239)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(93, 23)
        Me.btnAddRow.TabIndex = 7
        Me.btnAddRow.Text = "&Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'lblAffidavitReason
        '
        Me.lblAffidavitReason.Location = New System.Drawing.Point(130, 434)
        Me.lblAffidavitReason.Name = "lblAffidavitReason"
        Me.WicExtender1.SetNeverResize(Me.lblAffidavitReason, False)
        Me.WicExtender1.SetRequired(Me.lblAffidavitReason, False)
        Me.lblAffidavitReason.Size = New System.Drawing.Size(106, 17)
        Me.lblAffidavitReason.TabIndex = 416
        Me.lblAffidavitReason.Text = "Affidavit Reason"
        Me.lblAffidavitReason.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAffidavitReason.UseMnemonic = False
        '
        'grpLink
        '
        Me.grpLink.Controls.Add(Me.llbAdjunctEligibility)
        Me.grpLink.Location = New System.Drawing.Point(24, 189)
        Me.grpLink.Name = "grpLink"
        Me.grpLink.Size = New System.Drawing.Size(108, 38)
        Me.grpLink.TabIndex = 6
        Me.grpLink.TabStop = False
        Me.grpLink.Text = "Link"
        '
        'llbAdjunctEligibility
        '
        Me.llbAdjunctEligibility.AutoSize = True
        Me.llbAdjunctEligibility.Enabled = False
        Me.llbAdjunctEligibility.Location = New System.Drawing.Point(6, 16)
        Me.llbAdjunctEligibility.Name = "llbAdjunctEligibility"
        Me.WicExtender1.SetNeverResize(Me.llbAdjunctEligibility, False)
        Me.WicExtender1.SetRequired(Me.llbAdjunctEligibility, False)
        Me.llbAdjunctEligibility.Size = New System.Drawing.Size(87, 13)
        Me.llbAdjunctEligibility.TabIndex = 0
        Me.llbAdjunctEligibility.TabStop = True
        Me.llbAdjunctEligibility.Text = "Adjunct Eligibility"
        Me.llbAdjunctEligibility.UseMnemonic = False
        '
        'lblHouseholdSize
        '
        Me.lblHouseholdSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouseholdSize.Location = New System.Drawing.Point(150, 113)
        Me.lblHouseholdSize.Name = "lblHouseholdSize"
        Me.WicExtender1.SetNeverResize(Me.lblHouseholdSize, False)
        Me.WicExtender1.SetRequired(Me.lblHouseholdSize, False)
        Me.lblHouseholdSize.Size = New System.Drawing.Size(96, 16)
        Me.lblHouseholdSize.TabIndex = 413
        Me.lblHouseholdSize.Text = "Household Size:"
        Me.lblHouseholdSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblHouseholdSize.UseMnemonic = False
        '
        'lblCalculationPeriod
        '
        Me.lblCalculationPeriod.AutoSize = True
        Me.lblCalculationPeriod.Location = New System.Drawing.Point(150, 145)
        Me.lblCalculationPeriod.Name = "lblCalculationPeriod"
        Me.WicExtender1.SetNeverResize(Me.lblCalculationPeriod, False)
        Me.WicExtender1.SetRequired(Me.lblCalculationPeriod, False)
        Me.lblCalculationPeriod.Size = New System.Drawing.Size(96, 13)
        Me.lblCalculationPeriod.TabIndex = 410
        Me.lblCalculationPeriod.Text = "Calculation Period:"
        Me.lblCalculationPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCalculationPeriod.UseMnemonic = False
        '
        'lblEligibilityIncomeGuideline
        '
        Me.lblEligibilityIncomeGuideline.AutoSize = True
        Me.lblEligibilityIncomeGuideline.Location = New System.Drawing.Point(341, 115)
        Me.lblEligibilityIncomeGuideline.Name = "lblEligibilityIncomeGuideline"
        Me.WicExtender1.SetNeverResize(Me.lblEligibilityIncomeGuideline, False)
        Me.WicExtender1.SetRequired(Me.lblEligibilityIncomeGuideline, False)
        Me.lblEligibilityIncomeGuideline.Size = New System.Drawing.Size(135, 13)
        Me.lblEligibilityIncomeGuideline.TabIndex = 410
        Me.lblEligibilityIncomeGuideline.Text = "Eligibility Income Guideline:"
        Me.lblEligibilityIncomeGuideline.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEligibilityIncomeGuideline.UseMnemonic = False
        '
        'lblCalculatedIncome
        '
        Me.lblCalculatedIncome.AutoSize = True
        Me.lblCalculatedIncome.Location = New System.Drawing.Point(377, 145)
        Me.lblCalculatedIncome.Name = "lblCalculatedIncome"
        Me.WicExtender1.SetNeverResize(Me.lblCalculatedIncome, False)
        Me.WicExtender1.SetRequired(Me.lblCalculatedIncome, False)
        Me.lblCalculatedIncome.Size = New System.Drawing.Size(99, 13)
        Me.lblCalculatedIncome.TabIndex = 410
        Me.lblCalculatedIncome.Text = "Calculated Income:"
        Me.lblCalculatedIncome.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCalculatedIncome.UseMnemonic = False
        '
        'lblCalculationPeriodData
        '
        Me.lblCalculationPeriodData.AutoSize = True
        Me.lblCalculationPeriodData.Location = New System.Drawing.Point(252, 145)
        Me.lblCalculationPeriodData.Name = "lblCalculationPeriodData"
        Me.WicExtender1.SetNeverResize(Me.lblCalculationPeriodData, False)
        Me.WicExtender1.SetRequired(Me.lblCalculationPeriodData, False)
        Me.lblCalculationPeriodData.Size = New System.Drawing.Size(0, 13)
        Me.lblCalculationPeriodData.TabIndex = 410
        Me.lblCalculationPeriodData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCalculationPeriodData.UseMnemonic = False
        '
        'lblEligibilityIncomeGuidelineData
        '
        Me.lblEligibilityIncomeGuidelineData.AutoSize = True
        Me.lblEligibilityIncomeGuidelineData.Location = New System.Drawing.Point(493, 116)
        Me.lblEligibilityIncomeGuidelineData.Name = "lblEligibilityIncomeGuidelineData"
        Me.WicExtender1.SetNeverResize(Me.lblEligibilityIncomeGuidelineData, False)
        Me.WicExtender1.SetRequired(Me.lblEligibilityIncomeGuidelineData, False)
        Me.lblEligibilityIncomeGuidelineData.Size = New System.Drawing.Size(0, 13)
        Me.lblEligibilityIncomeGuidelineData.TabIndex = 410
        Me.lblEligibilityIncomeGuidelineData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEligibilityIncomeGuidelineData.UseMnemonic = False
        '
        'lblCalculatedIncomeData
        '
        Me.lblCalculatedIncomeData.AutoSize = True
        Me.lblCalculatedIncomeData.Location = New System.Drawing.Point(493, 147)
        Me.lblCalculatedIncomeData.Name = "lblCalculatedIncomeData"
        Me.WicExtender1.SetNeverResize(Me.lblCalculatedIncomeData, False)
        Me.WicExtender1.SetRequired(Me.lblCalculatedIncomeData, False)
        Me.lblCalculatedIncomeData.Size = New System.Drawing.Size(0, 13)
        Me.lblCalculatedIncomeData.TabIndex = 410
        Me.lblCalculatedIncomeData.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblCalculatedIncomeData.UseMnemonic = False
        '
        'btnCheckEligibility
        '
        Me.btnCheckEligibility.Enabled = False
        Me.btnCheckEligibility.Location = New System.Drawing.Point(24, 129)
        Me.btnCheckEligibility.Name = "btnCheckEligibility"
        Me.btnCheckEligibility.Size = New System.Drawing.Size(75, 49)
        Me.btnCheckEligibility.TabIndex = 5
        Me.btnCheckEligibility.Text = "Chec&k Income Eligibility"
        Me.btnCheckEligibility.UseVisualStyleBackColor = True
        '
        'btnImportSources
        '
        Me.btnImportSources.Location = New System.Drawing.Point(24, 88)
        Me.btnImportSources.Name = "btnImportSources"
        Me.btnImportSources.Size = New System.Drawing.Size(75, 35)
        Me.btnImportSources.TabIndex = 4
        Me.btnImportSources.Text = "&Import Sources"
        Me.btnImportSources.UseVisualStyleBackColor = True
        '
        'lblIncomeDetermination
        '
        Me.lblIncomeDetermination.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.lblIncomeDetermination.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncomeDetermination.Location = New System.Drawing.Point(138, 195)
        Me.lblIncomeDetermination.Name = "lblIncomeDetermination"
        Me.WicExtender1.SetNeverResize(Me.lblIncomeDetermination, False)
        Me.WicExtender1.SetRequired(Me.lblIncomeDetermination, False)
        Me.lblIncomeDetermination.Size = New System.Drawing.Size(650, 16)
        Me.lblIncomeDetermination.TabIndex = 2
        Me.lblIncomeDetermination.Text = "Income Determination"
        Me.lblIncomeDetermination.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblIncomeDetermination.UseMnemonic = False
        '
        'mtxtHouseholdSize
        '
        Me.WicExtender1.SetCanBeNegative(Me.mtxtHouseholdSize, False)
        Me.mtxtHouseholdSize.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.bsIncomeDeterm, "HouseholdSizeNr", True))
        Me.WicExtender1.SetIntegerLength(Me.mtxtHouseholdSize, CType(0, Byte))
        Me.mtxtHouseholdSize.Location = New System.Drawing.Point(255, 113)
        Me.mtxtHouseholdSize.MaxLength = 2
        Me.mtxtHouseholdSize.Name = "mtxtHouseholdSize"
        Me.mtxtHouseholdSize.Size = New System.Drawing.Size(41, 20)
        Me.mtxtHouseholdSize.TabIndex = 0
        Me.WicExtender1.SetValueType(Me.mtxtHouseholdSize, TALMEBEX.Infrastructure.Control.AcceptedType.[Integer])
        '
        'grdIncomeDetermination
        '
        Me.grdIncomeDetermination.AddRowButton = Nothing
        Me.grdIncomeDetermination.AllowUserToAddRows = False
        Me.grdIncomeDetermination.AllowUserToDeleteRows = False
        Me.grdIncomeDetermination.AllowUserToResizeColumns = False
        Me.grdIncomeDetermination.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdIncomeDetermination.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.grdIncomeDetermination.AutoGenerateColumns = False
        Me.grdIncomeDetermination.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grdIncomeDetermination.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdIncomeDetermination.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.grdIncomeDetermination.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdIncomeDetermination.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IDDataGridViewTextBoxColumn, Me.IncDIDDataGridViewTextBoxColumn, Me.colIncomeSourceCd, Me.colDetermMethodCd, Me.colIncomeAmt, Me.colImage, Me.colDetermPeriodCd, Me.colNotes})
        Me.grdIncomeDetermination.DataSource = Me.bsDetermDetail
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdIncomeDetermination.DefaultCellStyle = DataGridViewCellStyle3
        Me.grdIncomeDetermination.EnableHeadersVisualStyles = False
        Me.grdIncomeDetermination.Location = New System.Drawing.Point(138, 211)
        Me.grdIncomeDetermination.MultiSelect = False
        Me.grdIncomeDetermination.Name = "grdIncomeDetermination"
        Me.grdIncomeDetermination.RemoveRowButton = Nothing
        Me.grdIncomeDetermination.RowEditing = -1
        Me.grdIncomeDetermination.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdIncomeDetermination.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.grdIncomeDetermination.RowHeadersWidth = 21
        Me.grdIncomeDetermination.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.MidnightBlue
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.CadetBlue
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        Me.grdIncomeDetermination.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.grdIncomeDetermination.RowValid = True
        Me.grdIncomeDetermination.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdIncomeDetermination.Size = New System.Drawing.Size(650, 213)
        Me.grdIncomeDetermination.TabIndex = 8
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.Frozen = True
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Visible = False
        Me.IDDataGridViewTextBoxColumn.Width = 5
        '
        'IncDIDDataGridViewTextBoxColumn
        '
        Me.IncDIDDataGridViewTextBoxColumn.DataPropertyName = "IncD_ID"
        Me.IncDIDDataGridViewTextBoxColumn.Frozen = True
        Me.IncDIDDataGridViewTextBoxColumn.HeaderText = "IncD_ID"
        Me.IncDIDDataGridViewTextBoxColumn.Name = "IncDIDDataGridViewTextBoxColumn"
        Me.IncDIDDataGridViewTextBoxColumn.Visible = False
        Me.IncDIDDataGridViewTextBoxColumn.Width = 5
        '
        'colIncomeSourceCd
        '
        Me.colIncomeSourceCd.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colIncomeSourceCd.DataPropertyName = "IncomeSourceCd"
        Me.colIncomeSourceCd.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colIncomeSourceCd.FillWeight = 150.0!
        Me.colIncomeSourceCd.Frozen = True
        Me.colIncomeSourceCd.HeaderText = "Sources"
        Me.colIncomeSourceCd.MinimumWidth = 50
        Me.colIncomeSourceCd.Name = "colIncomeSourceCd"
        Me.colIncomeSourceCd.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colIncomeSourceCd.Width = 180
        '
        'colDetermMethodCd
        '
        Me.colDetermMethodCd.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colDetermMethodCd.DataPropertyName = "DetermMethodCd"
        Me.colDetermMethodCd.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colDetermMethodCd.HeaderText = "Proof"
        Me.colDetermMethodCd.MinimumWidth = 120
        Me.colDetermMethodCd.Name = "colDetermMethodCd"
        Me.colDetermMethodCd.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDetermMethodCd.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDetermMethodCd.Width = 135
        '
        'colIncomeAmt
        '
        Me.colIncomeAmt.DataPropertyName = "FormattedAmount"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.NullValue = Nothing
        Me.colIncomeAmt.DefaultCellStyle = DataGridViewCellStyle6
        Me.colIncomeAmt.HeaderText = "Amount"
        Me.colIncomeAmt.MaxInputLength = 10
        Me.colIncomeAmt.Name = "colIncomeAmt"
        Me.colIncomeAmt.Width = 70
        '
        'colImage
        '
        Me.colImage.HeaderText = ""
        Me.colImage.Image = My.Resources.Resources.Calculator
        Me.colImage.Name = "colImage"
        Me.colImage.Width = 45
        '
        'colDetermPeriodCd
        '
        Me.colDetermPeriodCd.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colDetermPeriodCd.DataPropertyName = "DetermPeriodCd"
        Me.colDetermPeriodCd.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colDetermPeriodCd.HeaderText = "Period"
        Me.colDetermPeriodCd.MinimumWidth = 80
        Me.colDetermPeriodCd.Name = "colDetermPeriodCd"
        Me.colDetermPeriodCd.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colDetermPeriodCd.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colDetermPeriodCd.Width = 80
        '
        'colNotes
        '
        Me.colNotes.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colNotes.DataPropertyName = "Notes"
        Me.colNotes.HeaderText = "Note"
        Me.colNotes.MaxInputLength = 512
        Me.colNotes.MinimumWidth = 100
        Me.colNotes.Name = "colNotes"
        '
        'bsDetermDetail
        '
        Me.bsDetermDetail.DataMember = "cIncomeDetermDetailList"
        Me.bsDetermDetail.DataSource = Me.bsIncomeDeterm
        '
        'btnSignature
        '
        Me.btnSignature.Location = New System.Drawing.Point(25, 428)
        Me.btnSignature.Name = "btnSignature"
        Me.btnSignature.Size = New System.Drawing.Size(93, 23)
        Me.btnSignature.TabIndex = 9
        Me.btnSignature.Text = "S&ignature"
        Me.btnSignature.UseVisualStyleBackColor = True
        '
        'cboAffidavitReason
        '
        Me.cboAffidavitReason.AllowNull = False
        Me.cboAffidavitReason.DataBindings.Add(New System.Windows.Forms.Binding("SelectedValue", Me.bsIncomeDeterm, "AffidavitReasonCd", True))
        Me.cboAffidavitReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAffidavitReason.FormattingEnabled = True
        Me.cboAffidavitReason.Location = New System.Drawing.Point(243, 430)
        Me.cboAffidavitReason.MyActiveList = Nothing
        Me.cboAffidavitReason.MyList = Nothing
        Me.cboAffidavitReason.Name = "cboAffidavitReason"
        Me.cboAffidavitReason.ReadOnly = False
        Me.cboAffidavitReason.Size = New System.Drawing.Size(216, 21)
        Me.cboAffidavitReason.TabIndex = 3
        Me.cboAffidavitReason.Type = TALMEBEX.Infrastructure.Control.AcceptedType.[String]
        '
        'hpHelp
        '
        Me.hpHelp.HelpNamespace = "TALMEBEX_Help.chm"
        '
        'IncomeResidency
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.cboAffidavitReason)
        Me.Controls.Add(Me.btnSignature)
        Me.Controls.Add(Me.lblIncomeDetermination)
        Me.Controls.Add(Me.grdIncomeDetermination)
        Me.Controls.Add(Me.mtxtHouseholdSize)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.lblAffidavitReason)
        Me.Controls.Add(Me.grpLink)
        Me.Controls.Add(Me.lblHouseholdSize)
        Me.Controls.Add(Me.lblCalculatedIncomeData)
        Me.Controls.Add(Me.lblEligibilityIncomeGuidelineData)
        Me.Controls.Add(Me.lblCalculationPeriodData)
        Me.Controls.Add(Me.lblCalculatedIncome)
        Me.Controls.Add(Me.lblEligibilityIncomeGuideline)
        Me.Controls.Add(Me.lblCalculationPeriod)
        Me.Controls.Add(Me.btnCheckEligibility)
        Me.Controls.Add(Me.btnImportSources)
        Me.Controls.Add(Me.NavigatorIncomeDetermination)
        Me.HeaderText = "Income"
        Me.hpHelp.SetHelpKeyword(Me, "/Clinic_Services_Panels/Family_Intake_Panels/Income_Panel.htm")
        Me.hpHelp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Name = "IncomeResidency"
        Me.hpHelp.SetShowHelp(Me, True)
        Me.Controls.SetChildIndex(Me.NavigatorIncomeDetermination, 0)
        Me.Controls.SetChildIndex(Me.btnImportSources, 0)
        Me.Controls.SetChildIndex(Me.btnCheckEligibility, 0)
        Me.Controls.SetChildIndex(Me.lblCalculationPeriod, 0)
        Me.Controls.SetChildIndex(Me.lblEligibilityIncomeGuideline, 0)
        Me.Controls.SetChildIndex(Me.lblCalculatedIncome, 0)
        Me.Controls.SetChildIndex(Me.lblCalculationPeriodData, 0)
        Me.Controls.SetChildIndex(Me.lblEligibilityIncomeGuidelineData, 0)
        Me.Controls.SetChildIndex(Me.lblCalculatedIncomeData, 0)
        Me.Controls.SetChildIndex(Me.lblHouseholdSize, 0)
        Me.Controls.SetChildIndex(Me.grpLink, 0)
        Me.Controls.SetChildIndex(Me.lblAffidavitReason, 0)
        Me.Controls.SetChildIndex(Me.btnAddRow, 0)
        Me.Controls.SetChildIndex(Me.btnRemoveRow, 0)
        Me.Controls.SetChildIndex(Me.mtxtHouseholdSize, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.grdIncomeDetermination, 0)
        Me.Controls.SetChildIndex(Me.lblIncomeDetermination, 0)
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.Controls.SetChildIndex(Me.btnSignature, 0)
        Me.Controls.SetChildIndex(Me.cboAffidavitReason, 0)
        CType(Me.bsIncomeDeterm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsIncomeFamily, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsBenefitFamily, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLink.ResumeLayout(False)
        Me.grpLink.PerformLayout()
        CType(Me.grdIncomeDetermination, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsDetermDetail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NavigatorIncomeDetermination As Infrastructure.Control.NavigatorUserControl
    Friend WithEvents colSources As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colProof As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colAmount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPeriod As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colNote As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents lblAffidavitReason As System.Windows.Forms.Label
    Friend WithEvents grpLink As System.Windows.Forms.GroupBox
    Friend WithEvents llbAdjunctEligibility As System.Windows.Forms.LinkLabel
    Friend WithEvents lblHouseholdSize As System.Windows.Forms.Label
    Friend WithEvents lblCalculationPeriod As System.Windows.Forms.Label
    Friend WithEvents lblEligibilityIncomeGuideline As System.Windows.Forms.Label
    Friend WithEvents lblCalculatedIncome As System.Windows.Forms.Label
    Friend WithEvents lblCalculationPeriodData As System.Windows.Forms.Label
    Friend WithEvents lblEligibilityIncomeGuidelineData As System.Windows.Forms.Label
    Friend WithEvents lblCalculatedIncomeData As System.Windows.Forms.Label
    Friend WithEvents btnCheckEligibility As System.Windows.Forms.Button
    Friend WithEvents btnImportSources As System.Windows.Forms.Button
    Friend WithEvents WicExtender1 As Infrastructure.Control.WICExtender
    Friend WithEvents grdIncomeDetermination As Infrastructure.Control.WICDataGridView
    Friend WithEvents lblIncomeDetermination As System.Windows.Forms.Label
    Friend WithEvents bsBenefitFamily As System.Windows.Forms.BindingSource
    Friend WithEvents mtxtHouseholdSize As System.Windows.Forms.TextBox
    Friend WithEvents bsIncomeFamily As System.Windows.Forms.BindingSource
    Friend WithEvents bsIncomeDeterm As System.Windows.Forms.BindingSource
    Friend WithEvents bsDetermDetail As System.Windows.Forms.BindingSource
    Friend WithEvents btnSignature As System.Windows.Forms.Button
    Friend WithEvents cboAffidavitReason As Infrastructure.Control.WICComboBox
    Friend WithEvents hpHelp As System.Windows.Forms.HelpProvider
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IncDIDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIncomeSourceCd As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colDetermMethodCd As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colIncomeAmt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colImage As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colDetermPeriodCd As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colNotes As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
