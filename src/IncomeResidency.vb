' A Windows Forms view for recording household income determinations. Each determination belongs
' to an income family, and each income family belongs to the benefit family that the presenter
' supplies. Four chained binding sources drive a navigator and a grid of income detail rows. Each
' edit to an amount, period or row recomputes the yearly total, the amount for the common period
' and the period code, and then refreshes the guideline labels. Each edit also revalidates through
' the presenter, and the result switches navigation, eligibility checking, affidavit reason and
' signature capture on or off. BindData must run before any handler can rely on the bound lists.
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.ClinicServices.IncomeResidency.IncomeResidencyPresenter
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.SignatureCaptureController.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder
Imports System.Globalization


''' <summary>
''' Marked as a SmartPart so the composite UI framework can show it in a workspace. It inherits
''' navigator handling and the _enableValidate, _canAdd, _canEdit and _canDelete state from
''' BaseClass_Navigator_Form.
''' </summary>
<SmartPart()> _
Public Class IncomeResidency
    Inherits BaseClass_Navigator_Form
    Implements IIncomeResidency


    Dim _presenter As IncomeResidencyPresenter = Nothing

    ''' <summary>
    ''' Set to True only at the end of BindData and MakeReadOnly. EditingControlShowing and the
    ''' determination ListChanged handler do nothing while it is False, so they stay quiet during
    ''' rebinding.
    ''' </summary>
    Dim _bBindData As Boolean = False
    Dim _incomeDetermNewObj As New cIncomeDeterm()
    ''' <summary>
    ''' BindData resets this to True; CheckGridValues reads it to decide whether to disable the grid
    ''' when binding has not completed.
    ''' </summary>
    Dim _blnfirstTime As Boolean = True
    Private _curValue As cIncomeDetermDetail

    Public Structure structRecordDate
        Friend RecdDate As String
    End Structure

    ''' <summary>
    ''' ObjectBuilder builds a new presenter for each view through CreateNew. The setter links the
    ''' view back into it, so the presenter must not be used before this setter runs.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As IncomeResidencyPresenter
        Set(ByVal value As IncomeResidencyPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when the source has been released by PrepareToClose or holds no rows, so
    ''' callers must check for Nothing before dereferencing.
    ''' </summary>
    Public ReadOnly Property CurrentIncomeFamily() As cIncomeFamily Implements IIncomeResidency.CurrentIncomeFamily
        Get
            Dim currentIncomeFamilyT As cIncomeFamily = Nothing
            If Not bsIncomeFamily Is Nothing Then
                If Not bsIncomeFamily.Current Is Nothing Then
                    currentIncomeFamilyT = CType(bsIncomeFamily.Current, cIncomeFamily)
                End If
            End If
            Return currentIncomeFamilyT
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        ' The base navigator control forwards to the determination navigator, which lets the
        ' shared navigation logic move between determinations.
        baseNavigatorUserControl.MychildNavigator = NavigatorIncomeDetermination
        ' A non-top-level form can be hosted inside another container control rather than shown as
        ' its own window.
        Me.TopLevel = False
        ' The grid handles the add and remove row buttons itself, and the button click handlers
        ' below also act on them.
        grdIncomeDetermination.AddRowButton = btnAddRow
        grdIncomeDetermination.RemoveRowButton = btnRemoveRow
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' The presenter is told the view is ready only after the base load finishes, because its
        ' response calls back into BindData and the list loaders.
        _presenter.OnViewReady()
        grdIncomeDetermination.SetGridStyle()
        ' Only the outer navigator loses add, delete and edit; the determination navigator keeps
        ' them under SetAccess.
        NavigatorControl.NavigatorAddIsUsed = False
        NavigatorControl.NavigatorDeleteIsUsed = False
        NavigatorControl.NavigatorEditIsUsed = False
    End Sub

    Public Sub BindData() Implements IIncomeResidency.BindData
        ' Turns off validation first, so the position and list events raised while the chain is
        ' rebuilt do not validate half-bound data.
        _enableValidate = False
        NavigatorControl.ResetCurrent()
        NavigatorIncomeDetermination.ResetCurrent()
        bsBenefitFamily.DataSource = _presenter.BenefitFamily
        ' Each source first gets a Type as its DataSource so it knows the item schema. The
        ' DataMember names then resolve against that schema before the sources are chained parent
        ' to child. The chain runs bsBenefitFamily to families, families to determinations, and
        ' determinations to detail rows.
        bsDetermDetail.DataSource = GetType(cIncomeDeterm)
        bsIncomeDeterm.DataSource = GetType(cIncomeFamily)
        bsIncomeFamily.DataSource = GetType(cBenefitFamily)
        bsDetermDetail.DataMember = "cIncomeDetermDetailList"
        bsDetermDetail.DataSource = bsIncomeDeterm
        bsIncomeDeterm.DataMember = "cIncomeDetermList"
        bsIncomeDeterm.DataSource = bsIncomeFamily
        bsIncomeFamily.DataMember = "cIncomeFamilyList"
        bsIncomeFamily.DataSource = bsBenefitFamily
        ' DisplayMember is set again below to ShortDate, and that later value is the one that
        ' stays.
        NavigatorControl.DisplayMember = "DescriptionAndStatus"
        NavigatorControl.ValueMember = "ID"
        grdIncomeDetermination.DataSource = bsDetermDetail
        NavigatorControl.EnableNavigation = True
        NavigatorIncomeDetermination.EnableNavigation = True
        ' Delete and edit need at least one determination under the current family.
        NavigatorIncomeDetermination.NavigatorDeleteIsEnabled = bsIncomeDeterm.Count > 0
        NavigatorIncomeDetermination.NavigatorEditIsEnabled = bsIncomeDeterm.Count > 0
        NavigatorControl.DisplayMember = "ShortDate"
        NavigatorControl.ValueMember = "ID"
        BindGridDropDown()
        ' With no benefit family there is nothing to move between, so both navigators are locked
        ' after being enabled above.
        If bsBenefitFamily.Count <= 0 Then
            NavigatorControl.EnableNavigation = False
            NavigatorIncomeDetermination.EnableNavigation = False
        End If
        ' BindData leaves the form in view mode: MakeReadOnly sets _bBindData back to True at its
        ' end.
        MakeReadOnly(True)
        _blnfirstTime = True
        _bBindData = True
        ' A fresh bind discards any signature-captured state the presenter held for an earlier
        ' record.
        _presenter.SignatureCaptured = False
        BindIncomeDetermData()
    End Sub

    ''' <summary>
    ''' Rebinds everything, then restores the selection by ID: first the income family, then, when a
    ''' determination ID is supplied, the determination within that family. An ID not found leaves
    ''' the position where binding left it.
    ''' </summary>
    Public Sub BindData(ByVal newid As Nullable(Of Guid), ByVal incfamilyid As Guid) Implements IIncomeResidency.BindData
        BindData()
        For index As Integer = 0 To bsIncomeFamily.Count - 1
            If CType(bsIncomeFamily(index), cIncomeFamily).ID = incfamilyid Then
                bsIncomeFamily.Position = index
                Exit For
            End If
        Next
        If newid.HasValue Then
            For index As Integer = 0 To bsIncomeDeterm.Count - 1
                If CType(bsIncomeDeterm(index), cIncomeDeterm).ID = newid.Value Then
                    bsIncomeDeterm.Position = index
                    Exit For
                End If
            Next
        End If
        ' The position changes above can fire handlers, so validation is switched off again to
        ' leave the reselected record in view mode.
        _enableValidate = False
    End Sub

    ''' <summary>
    ''' Stops each source from raising list change events, then releases it. Handlers that check
    ''' these sources for Nothing, such as CurrentIncomeFamily and CurrentIncomeDeterm, then see
    ''' empty state instead of touching lists being torn down.
    ''' </summary>
    Private Sub PrepareToClose() Implements IIncomeResidency.PrepareToClose
        If bsDetermDetail IsNot Nothing Then
            bsDetermDetail.RaiseListChangedEvents = False
            bsDetermDetail = Nothing
        End If
        If bsIncomeDeterm IsNot Nothing Then
            bsIncomeDeterm.RaiseListChangedEvents = False
            bsIncomeDeterm = Nothing
        End If
        If bsIncomeFamily IsNot Nothing Then
            bsIncomeFamily.RaiseListChangedEvents = False
            bsIncomeFamily = Nothing
        End If
        If bsBenefitFamily IsNot Nothing Then
            bsBenefitFamily.RaiseListChangedEvents = False
            bsBenefitFamily = Nothing
        End If
    End Sub

    ''' <summary>
    ''' MyList holds every code for showing saved values, while MyActiveList holds the codes offered
    ''' for new choices. Both show LongDc and store AssignedCd.
    ''' </summary>
    Public Sub LoadAffidavitReasonComboBox(ByVal list As ClientList(Of cCode), ByVal activeList As ClientList(Of cCode)) Implements IIncomeResidency.LoadAffidavitReasonComboBox
        With cboAffidavitReason
            .DisplayMember = "LongDc"
            .ValueMember = "AssignedCd"
            .MyActiveList = activeList
            .MyList = list
        End With
    End Sub

    ''' <summary>
    ''' Receives the result of the income calculator for the current detail row. It writes the
    ''' amount and the padded period code into the row. Then it recomputes the determination totals
    ''' in the same order the grid handlers use: yearly amount, period amount, period code, monthly
    ''' figure, labels. A Nothing result skips all of that and only refreshes the bindings.
    ''' </summary>
    Public Sub UpdateIncome(ByVal Returnedincome As CalculatedIncome) Implements IIncomeResidency.UpdateIncome
        If Returnedincome IsNot Nothing Then
            CurrentDetermDetail.IncomeAmt = Returnedincome.Income
            ' FormattedString pads the code to four characters, so a calculator type of "W" is
            ' stored as "W   ". The calculations trim it back.
            CurrentDetermDetail.DetermPeriodCd = FormattedString(Returnedincome.IncomeType)

            Dim TotalValue = AmountCalculatedByYear()
            ' A Nothing yearly total leaves the previous yearly amount in place here, while a
            ' Nothing period amount clears the stored value.
            If TotalValue.HasValue Then
                CurrentIncomeDeterm.TotalYearlyIncomeAmt = TotalValue.Value
            End If

            Dim TotalValuePeriod = AmountCalculatedByPeriod()
            If TotalValuePeriod.HasValue Then
                CurrentIncomeDeterm.DetermPeriodAmt = TotalValuePeriod.Value
            Else
                CurrentIncomeDeterm.DetermPeriodAmt = Nothing
            End If

            Dim periodValue = PeriodCalculated()
            CurrentIncomeDeterm.DetermPeriodCd = periodValue

            CalculateMonthly()
            BindIncomeDetermData()
            CurrentIncomeDeterm.TotalYearlyIncomeString = CurrentIncomeDeterm.TotalYearlyIncomeAmt.ToString()
        End If
        ' Refreshing both currency managers pushes the changed detail and determination values to
        ' the grid and the bound controls.
        bsDetermDetail.CurrencyManager.Refresh()
        bsIncomeDeterm.CurrencyManager.Refresh()
    End Sub

    ''' <summary>
    ''' Detaches the grid from the detail source before saving; BindData attaches it again after
    ''' a save, and ResumeEditing after a refused one.
    ''' </summary>
    Public Sub Preparetosave() Implements IIncomeResidency.Preparetosave
        grdIncomeDetermination.DataSource = Nothing
    End Sub

    Public Sub ResumeEditing() Implements IIncomeResidency.ResumeEditing
        grdIncomeDetermination.DataSource = bsDetermDetail
    End Sub

    Public Sub FormValidate() Implements IIncomeResidency.FormValidate
    End Sub

    ''' <summary>
    ''' Toggles every editing control of the determination at once. _bBindData is False while the
    ''' controls change, so handlers triggered by these property changes return early.
    ''' </summary>
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements IIncomeResidency.MakeReadOnly
        _bBindData = False
        mtxtHouseholdSize.ReadOnly = value
        mtxtHouseholdSize.TabStop = Not value
        cboAffidavitReason.ReadOnly = value
        cboAffidavitReason.TabStop = Not value
        ' The adjunct eligibility link follows only whether a determination is selected, not
        ' whether the form is editable.
        llbAdjunctEligibility.Enabled = CurrentIncomeDeterm IsNot Nothing
        btnImportSources.Enabled = Not value
        btnCheckEligibility.Enabled = Not value
        btnSignature.Enabled = Not value
        grdIncomeDetermination.ReadOnly = value
        btnAddRow.Enabled = Not value
        btnAddRow.TabStop = Not value
        WicExtender1.SetRequired(lblHouseholdSize, Not value)

        ' The affidavit reason becomes required only in edit mode and only when at least one
        ' detail row uses method code "AFFD". In read-only mode it is never required.
        Dim affidavitUsed As Boolean = False
        If CurrentIncomeDeterm IsNot Nothing Then
            For Each detail As cIncomeDetermDetail In CurrentIncomeDeterm.cIncomeDetermDetailList
                If Not String.IsNullOrEmpty(detail.DetermMethodCd) AndAlso detail.DetermMethodCd.Equals("AFFD") Then
                    affidavitUsed = True
                    Exit For
                End If
            Next
        End If
        WicExtender1.SetRequired(lblAffidavitReason, If(value, False, affidavitUsed))
        _bBindData = True
    End Sub

    ''' <summary>
    ''' Changing income family disables eligibility checking until a later validation enables it.
    ''' Access is then computed from the family's first determination, or from no record when the
    ''' family has none.
    ''' </summary>
    Private Sub bsIncomeFamily_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsIncomeFamily.PositionChanged
        btnCheckEligibility.Enabled = False
        If Not CurrentIncomeFamily Is Nothing AndAlso CurrentIncomeFamily.cIncomeDetermList.Count > 0 Then SetAccess(CurrentIncomeFamily.cIncomeDetermList.Item(0)) Else SetAccess(Nothing)
        BindIncomeDetermData()
        llbAdjunctEligibility.Enabled = Not (CurrentIncomeFamily Is Nothing) AndAlso CurrentIncomeFamily.cIncomeDetermList.Count > 0
    End Sub

#Region "  Income Determ Data events  "

    ''' <summary>
    ''' Builds the new determination for the current family. It uses the household size bounds and
    ''' the staff person ID from the presenter and the formatted physical address. Edit mode starts
    ''' with no signature, no affidavit reason and checking disabled until the rows validate.
    ''' bsIncomeFamily.Current must be non-null here, or the cast and ID read fail.
    ''' </summary>
    Private Sub bsIncomeDeterm_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsIncomeDeterm.AddingNew
        _enableValidate = True
        Dim newObj As New cIncomeDeterm(CType(bsIncomeFamily.Current, cIncomeFamily).ID, _presenter.IncomeHouseHoldSizeMax, _presenter.IncomeHouseHoldSizeMin, _presenter.GetStaffPersonId)

        ''Set the current staff id.
        newObj.ModifyStfpID = _presenter.CurrentStfpID
        newObj.PhysicalFamilyAddress = _presenter.FormattedFamilyAddress()
        e.NewObject = newObj
        _presenter.SignatureCaptured = False
        cboAffidavitReason.Enabled = False
        btnAddRow.Enabled = True
        btnRemoveRow.Enabled = False
        llbAdjunctEligibility.Enabled = True
        btnSignature.Enabled = False
        btnCheckEligibility.Enabled = False
        ' The count is read before the binding source adds the new object, so it reflects only the
        ' determinations that already existed.
        btnImportSources.Enabled = CurrentIncomeFamily.cIncomeDetermList.Count > 0
        WicExtender1.SetRequired(lblAffidavitReason, False)

        mtxtHouseholdSize.Focus()

        ' The calculation period label starts from whatever period code the new determination's
        ' constructor set. The guideline and calculated income labels are cleared.
        lblCalculationPeriodData.Text = GetPeriodDescription(newObj.DetermPeriodCd)
        lblEligibilityIncomeGuidelineData.Text = Nothing
        lblCalculatedIncomeData.Text = Nothing


    End Sub
    ''' <summary>
    ''' Acts only while editing a new determination. It returns early when the grid is editing a row
    ''' other than the current detail, so a half-finished row does not drive validation.
    ''' </summary>
    Private Sub bsIncomeDeterm_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsIncomeDeterm.CurrentChanged
        If Not CurrentIncomeDeterm Is Nothing AndAlso _enableValidate AndAlso CurrentIncomeDeterm.isNew Then

            If grdIncomeDetermination.RowEditing > -1 AndAlso Not grdIncomeDetermination.RowEditing = bsDetermDetail.IndexOf(CurrentDetermDetail) Then
                Exit Sub
            End If
            Dim valid = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, False)


            ' Eligibility can be checked only on the determination with the latest recorded time.
            ' When the presenter's provisional proof setting is "NO" (case-insensitive), that rule
            ' is replaced by requiring at least one detail row.
            Dim latestRecord As Boolean = FindLatestRecord()
            If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
                latestRecord = (CurrentIncomeDeterm.cIncomeDetermDetailList.Count > 0)
            End If

            btnCheckEligibility.Enabled = (valid AndAlso latestRecord)
            ' Navigation is blocked while the determination is invalid, so the user cannot leave
            ' an invalid record.
            NavigatorIncomeDetermination.EnableNavigation = valid
            baseNavigatorUserControl.EnableNavigation = valid

        End If

    End Sub
    ''' <summary>
    ''' Only ItemChanged events from a completed binding in edit mode revalidate. Adds, removes and
    ''' resets are ignored here.
    ''' </summary>
    Private Sub bsIncomeDeterm_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsIncomeDeterm.ListChanged

        If Not _bBindData OrElse Not _enableValidate OrElse Not (e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged) Then Exit Sub

        Dim valid = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, False)

        ' When the presenter reports a detail error and the selected row is not the one being
        ' edited, removing rows is blocked.
        If _presenter.IncomeDetailError AndAlso grdIncomeDetermination.CurrentRow().Index <> grdIncomeDetermination.RowEditing Then
            btnRemoveRow.Enabled = False
        End If
        Dim latestRecord As Boolean = FindLatestRecord()
        If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
            latestRecord = (CurrentIncomeDeterm.cIncomeDetermDetailList.Count > 0)
        End If
        btnCheckEligibility.Enabled = valid AndAlso latestRecord

        baseNavigatorUserControl.EnableNavigation = valid
        NavigatorIncomeDetermination.EnableNavigation = valid
    End Sub
    ''' <summary>
    ''' Moving to another determination recomputes security for that record. It also turns off
    ''' eligibility checking until it is revalidated and refreshes the labels.
    ''' </summary>
    Private Sub bsIncomeDeterm_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsIncomeDeterm.PositionChanged
        SetAccess(CurrentIncomeDeterm)
        btnCheckEligibility.Enabled = False
        BindIncomeDetermData()
    End Sub

#End Region

#Region "  Determ Detail Data events  "

    Private Sub bsDetermDetail_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsDetermDetail.CurrentChanged

        ' The same validation gate as the determination handler, applied when the selected detail
        ' row is new. Under the "NO" provisional proof setting the latest-record rule is replaced
        ' by comparing the yearly total text against zero.
        If Not CurrentDetermDetail Is Nothing AndAlso _enableValidate AndAlso CurrentDetermDetail.isNew Then

            Dim valid = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, False)
            Dim latestRecord As Boolean = FindLatestRecord()

            If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
                latestRecord = CurrentIncomeDeterm.TotalYearlyIncomeString >= 0
            End If

            btnCheckEligibility.Enabled = valid AndAlso latestRecord
            NavigatorIncomeDetermination.EnableNavigation = valid
            baseNavigatorUserControl.EnableNavigation = valid
        End If

    End Sub
    Private Sub bsDetermDetail_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsDetermDetail.ListChanged

        ' Recomputes the determination totals whenever a bound detail item changes in edit mode.
        ' The steps run in this order: yearly total, amount for the common period, period code,
        ' monthly figure, labels.
        If bsDetermDetail.List.Count > 0 AndAlso _enableValidate AndAlso e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then

            Dim TotalValue = AmountCalculatedByYear()
            Dim TotalValuePeriod = AmountCalculatedByPeriod()

            If TotalValue.HasValue Then
                CurrentIncomeDeterm.TotalYearlyIncomeAmt = TotalValue.Value
            Else
                ' Unlike UpdateIncome, a Nothing yearly total clears the stored yearly amount
                ' here, for example when no row has both an amount and a period.
                CurrentIncomeDeterm.TotalYearlyIncomeAmt = Nothing
            End If

            If TotalValuePeriod.HasValue Then
                CurrentIncomeDeterm.DetermPeriodAmt = TotalValuePeriod.Value
            Else
                CurrentIncomeDeterm.DetermPeriodAmt = Nothing
            End If

            Dim periodValue = PeriodCalculated()

            CurrentIncomeDeterm.DetermPeriodCd = periodValue

            CalculateMonthly()
            BindIncomeDetermData()
            CurrentIncomeDeterm.TotalYearlyIncomeString = CurrentIncomeDeterm.TotalYearlyIncomeAmt.ToString()

            Dim valid = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, False)

            ' RowValid follows only the presenter's detail error flag, while navigation follows
            ' the overall validation result.
            grdIncomeDetermination.RowValid = Not _presenter.IncomeDetailError

            Dim latestRecord As Boolean = FindLatestRecord()
            If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
                latestRecord = CurrentIncomeDeterm.TotalYearlyIncomeString >= 0
            End If
            btnCheckEligibility.Enabled = valid AndAlso latestRecord

            baseNavigatorUserControl.EnableNavigation = valid
            NavigatorIncomeDetermination.EnableNavigation = valid

            ' Recomputed last, because a changed method code can add or remove the "AFFD"
            ' requirement and clear the signature link.
            AffidavitReasonRequired()

        End If

    End Sub

    ''' <summary>
    ''' Adding a detail row switches the form into edit mode before the row exists. The new row
    ''' carries the current determination's ID and the presenter's provisional proof and month
    ''' limits.
    ''' </summary>
    Private Sub bsDetermDetail_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsDetermDetail.AddingNew
        _enableValidate = True
        MakeReadOnly(False)
        CheckImportSources()
        Dim newObj As New cIncomeDetermDetail(CType(bsIncomeDeterm.Current, cIncomeDeterm).ID, _presenter.ProvisionalProofIncome, _presenter.ProvisionalProofAddress, _presenter.ProvisionalNoProofAddrMaxMonths, _presenter.NoProofIncomeMaxMonths)
        e.NewObject = newObj
    End Sub

#End Region

#Region "  Data Navigation Events - Income Determ  "

    Private Sub NavigatorIncomeDetermination_AddNewItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigatorIncomeDetermination.AddNewItemClick
        OnAddNewItemClick()
    End Sub

    ''' <summary>
    ''' Editing starts in the base class, then validation is turned on and controls unlocked. The
    ''' current record is then validated at once, so the buttons reflect its saved state.
    ''' </summary>
    Private Sub NavigatorIncomeDetermination_EditItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigatorIncomeDetermination.EditItemClick
        OnEditItemClick()
        _enableValidate = True
        MakeReadOnly(False)

        Dim valid = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, False)

        Dim latestRecord As Boolean = FindLatestRecord()
        If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
            latestRecord = (CurrentIncomeDeterm.TotalYearlyIncomeString) >= 0
        End If

        btnCheckEligibility.Enabled = valid AndAlso latestRecord
        NavigatorIncomeDetermination.EnableNavigation = valid
        baseNavigatorUserControl.EnableNavigation = valid

        CheckImportSources()

        ' Adding rows stays as MakeReadOnly left it unless the record validates.
        If valid Then
            btnAddRow.Enabled = True
        End If

        AffidavitReasonRequired()

    End Sub

    ''' <summary>
    ''' Deletes the current determination only after confirmation. A saved determination is queued
    ''' on the family's deleted list so it can be persisted, while a new one is simply dropped. The
    ''' attached signature image is removed first if it was never saved.
    ''' </summary>
    Private Sub NavigatorIncomeDetermination_DeleteItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigatorIncomeDetermination.DeleteItemClick
        If bsIncomeDeterm.Count > 0 AndAlso bsIncomeDeterm.Current IsNot Nothing AndAlso _presenter.ConfirmDeletion("Income Determination") Then
            DeleteSignatureImage()
            Dim incFamily As cIncomeFamily
            _enableValidate = False
            incFamily = CType(bsIncomeFamily.Current, cIncomeFamily)
            If Not CurrentIncomeDeterm.isNew Then
                incFamily.cIncomeDetermDeletedList.Add(CurrentIncomeDeterm)
            End If

            ' Adjunct eligibilities that point at this determination are first queued as deleted
            ' in one pass. A second pass removes them from the live list, because removing from a
            ' list during For Each over that same list breaks the enumeration.
            For Each part As cParticipant In _presenter.BenefitFamily.AllParticipants
                For Each elg As cAdjunctEligibility In part.cAdjunctEligibilityList
                    Dim incDeterm As Guid = elg.IncD_ID
                    If incDeterm.Equals(CurrentIncomeDeterm.ID) Then
                        part.cAdjunctEligibilityDeletedList.Add(elg)
                    End If
                Next
            Next

            For Each part As cParticipant In _presenter.BenefitFamily.AllParticipants
                For Each elg As cAdjunctEligibility In part.cAdjunctEligibilityDeletedList
                    Dim incDeterm As Guid = elg.IncD_ID
                    If incDeterm.Equals(CurrentIncomeDeterm.ID) Then
                        part.cAdjunctEligibilityList.Remove(elg)
                    End If
                Next
            Next


            ' Every detail row is queued as deleted as well, so the persistence layer can remove
            ' the children with the parent.
            If CurrentIncomeDeterm.cIncomeDetermDetailList.Count > 0 Then
                For Each detail As cIncomeDetermDetail In CurrentIncomeDeterm.cIncomeDetermDetailList
                    CurrentIncomeDeterm.cIncomeDetermDetailDeletedList.Add(detail)

                Next
            End If
            ' After removal the source moves to a neighbouring determination, or none. The
            ' navigator state, security and read-only mode below are recomputed for that record.
            bsIncomeDeterm.RemoveCurrent()

            _presenter.ClearErrorDisplay()
            NavigatorIncomeDetermination.EnableNavigation = True
            NavigatorIncomeDetermination.NavigatorDeleteIsEnabled = bsIncomeDeterm.Count > 0
            NavigatorIncomeDetermination.NavigatorEditIsEnabled = bsIncomeDeterm.Count > 0
            NavigatorIncomeDetermination.CurrentlyAdding = False
            NavigatorIncomeDetermination.CurrentlyEditing = False

            SetAccess(CurrentIncomeDeterm)
            MakeReadOnly(True)
        End If

        ' Focus moves to a neutral control whether or not anything was deleted.
        txtFocus.Focus()
    End Sub
    ''' <summary>
    ''' Moving between determinations always returns to view mode with edit enabled. SetAccess,
    ''' called from the position handler, decides what the security allows.
    ''' </summary>
    Private Sub NavigatorIncomeDetermination_MoveNextItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigatorIncomeDetermination.MoveNextItemClick
        OnMoveNextItemClick()
        NavigatorIncomeDetermination.NavigatorEditIsEnabled = True
        MakeReadOnly(True)
    End Sub
    Private Sub NavigatorIncomeDetermination_MovePreviousItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigatorIncomeDetermination.MovePreviousItemClick
        OnMovePreviousItemClick()
        NavigatorIncomeDetermination.NavigatorEditIsEnabled = True
        MakeReadOnly(True)
    End Sub

#End Region

#Region "  Data Grid Events  "

    ''' <summary>
    ''' The row being edited must validate before another row is added. Editing then starts in
    ''' the income source column of the newly added row.
    ''' </summary>
    Private Sub btnAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddRow.Click

        ' Me.SetFocus moves focus to txtFocus, which ends any cell edit in the grid before the row
        ' is validated.
        Me.SetFocus()

        grdIncomeDetermination.Enabled = True

        ' Validation runs only when a row is being edited and the grid has rows; otherwise adding
        ' is allowed straight away.
        If Not bsIncomeDeterm.Current Is Nothing AndAlso grdIncomeDetermination.RowEditing > -1 AndAlso grdIncomeDetermination.RowCount > 0 Then
            grdIncomeDetermination.RowValid = _presenter.Validate(CurrentIncomeDeterm)
        Else
            grdIncomeDetermination.RowValid = True
        End If

        If grdIncomeDetermination.RowValid Then
            bsDetermDetail.AddNew()
            ' After AddNew the current cell sits on the new row, so editing opens in its income
            ' source column.
            grdIncomeDetermination.CurrentCell = grdIncomeDetermination.Item(colIncomeSourceCd.Index, grdIncomeDetermination.CurrentCell.RowIndex)
            grdIncomeDetermination.BeginEdit(True)
            Return
        End If
        ' A row that fails validation keeps the user on the current row's income source column
        ' instead of adding another.
        grdIncomeDetermination.CurrentCell = grdIncomeDetermination.Item(colIncomeSourceCd.Index, grdIncomeDetermination.CurrentCell.RowIndex)
    End Sub

    Private Sub btnRemoveRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click

        ' The removed row is queued on the determination's deleted list before it leaves the
        ' binding source. RowValid is reset, because the invalid row may have been the one
        ' removed.
        If bsDetermDetail.Count > 0 AndAlso Not bsDetermDetail.Current Is Nothing Then
            Dim del As cIncomeDetermDetail = CType(bsDetermDetail.Current, cIncomeDetermDetail)

            If _presenter.ConfirmDeletion("Income Determination Detail") Then

                CType(bsIncomeDeterm.Current, cIncomeDeterm).cIncomeDetermDetailDeletedList.Add(del)
                bsDetermDetail.Remove(del)

                grdIncomeDetermination.RowValid = True

                ' Totals are recomputed from the remaining grid rows. With no complete row left,
                ' the yearly and period amounts become Nothing rather than zero.
                Dim TotalDeList = AmountCalculatedByYear()
                If TotalDeList.HasValue Then
                    CurrentIncomeDeterm.TotalYearlyIncomeAmt = TotalDeList.Value
                Else
                    CurrentIncomeDeterm.TotalYearlyIncomeAmt = Nothing
                End If

                Dim TotalDeListPeriod = AmountCalculatedByPeriod()
                If TotalDeListPeriod.HasValue Then
                    CurrentIncomeDeterm.DetermPeriodAmt = TotalDeListPeriod.Value
                Else
                    CurrentIncomeDeterm.DetermPeriodAmt = Nothing
                End If

                Dim periodValueDetail = PeriodCalculated()
                CurrentIncomeDeterm.DetermPeriodCd = periodValueDetail

                CalculateMonthly()
                BindIncomeDetermData()
                Dim valid = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, False)
                NavigatorIncomeDetermination.EnableNavigation = valid
                baseNavigatorUserControl.EnableNavigation = valid

                Dim latestRecord As Boolean = FindLatestRecord()
                If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
                    latestRecord = CurrentIncomeDeterm.TotalYearlyIncomeString >= 0
                End If
                btnCheckEligibility.Enabled = valid AndAlso latestRecord

                AffidavitReasonRequired()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only changes in the period column of a real row recompute totals. Amount changes are picked
    ''' up through the detail ListChanged handler instead.
    ''' </summary>
    Private Sub grdIncomeDetermination_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdIncomeDetermination.CellValueChanged
        If e.RowIndex < 0 OrElse Not grdIncomeDetermination.Columns(e.ColumnIndex).Name = colDetermPeriodCd.Name Then Exit Sub

        Dim TotalList = AmountCalculatedByYear()
        If TotalList.HasValue Then
            CurrentIncomeDeterm.TotalYearlyIncomeAmt = TotalList.Value
        Else
            CurrentIncomeDeterm.TotalYearlyIncomeAmt = Nothing
        End If


        Dim TotalPeriodList = AmountCalculatedByPeriod()
        If TotalPeriodList.HasValue Then
            CurrentIncomeDeterm.DetermPeriodAmt = TotalPeriodList.Value
        Else
            CurrentIncomeDeterm.DetermPeriodAmt = Nothing
        End If

        Dim periodValue = PeriodCalculated()

        CurrentIncomeDeterm.DetermPeriodCd = periodValue

        CalculateMonthly()
        BindIncomeDetermData()

        CurrentIncomeDeterm.TotalYearlyIncomeString = CurrentIncomeDeterm.TotalYearlyIncomeAmt.ToString()

        bsDetermDetail.CurrencyManager.Refresh()
        bsIncomeDeterm.CurrencyManager.Refresh()
    End Sub

    ''' <summary>
    ''' Records the clicked row as the row being edited before anything else. In a read-only grid
    ''' the click only records the row.
    ''' </summary>
    Private Sub grdIncomeDetermination_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdIncomeDetermination.CellClick
        'If currently editing and not the current row exit
        grdIncomeDetermination.RowEditing = e.RowIndex
        If grdIncomeDetermination.ReadOnly Then Exit Sub

        If grdIncomeDetermination.RowEditing > -1 AndAlso Not grdIncomeDetermination.RowEditing = e.RowIndex Then Exit Sub

        ' Only a click on the image column opens the income calculator. Its result comes back
        ' through UpdateIncome before the row is revalidated here.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Not grdIncomeDetermination.Columns(e.ColumnIndex).Name = colImage.Name Then Exit Sub

        _presenter.LoadIncomeCalculator()

        Dim valid As Boolean = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, False)

        grdIncomeDetermination.RowValid = valid
        NavigatorIncomeDetermination.EnableNavigation = valid
        baseNavigatorUserControl.EnableNavigation = valid


        Dim latestRecord As Boolean = FindLatestRecord()
        If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
            latestRecord = CurrentIncomeDeterm.TotalYearlyIncomeString >= 0
        End If
        btnCheckEligibility.Enabled = valid AndAlso latestRecord

        AffidavitReasonRequired()

    End Sub

    ''' <summary>
    ''' Hold the code that was selected when the editing combo opened, so it can be reselected after
    ''' the combo's list is swapped.
    ''' </summary>
    Private _curIncomeSource As cCode
    Private _curIncomeProof As cCode
    Private _curIncomePeriod As cCode
    ''' <summary>
    ''' Runs on every cell edit: it revalidates, then tailors the editor to the column. Amounts
    ''' accept money with at most 7 integer digits. The source, proof and period combos are switched
    ''' to their active-only lists.
    ''' </summary>
    Private Sub grdIncomeDetermination_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdIncomeDetermination.EditingControlShowing
        ' Editors that appear before binding has finished are left untouched.
        If Not _bBindData Then Exit Sub

        If grdIncomeDetermination.RowCount > 0 Then

            Dim valid = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, False)

            grdIncomeDetermination.RowValid = Not _presenter.IncomeDetailError

            Dim latestRecord As Boolean = FindLatestRecord()
            If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
                latestRecord = CurrentIncomeDeterm.TotalYearlyIncomeString >= 0
            End If
            btnCheckEligibility.Enabled = valid AndAlso latestRecord
            baseNavigatorUserControl.EnableNavigation = valid
            NavigatorIncomeDetermination.EnableNavigation = valid

            AffidavitReasonRequired()

        End If

        Dim tb As TextBox = TryCast(grdIncomeDetermination.EditingControl, TextBox)

        If tb IsNot Nothing Then
            ' Amount cells accept money with up to 7 integer digits; notes cells accept plain
            ' strings.
            Select Case grdIncomeDetermination.CurrentCell.ColumnIndex
                Case colIncomeAmt.Index
                    WicExtender1.SetValueType(tb, AcceptedType.Money)
                    WicExtender1.SetIntegerLength(tb, 7)
                Case colNotes.Index
                    WicExtender1.SetValueType(tb, AcceptedType.[String])
            End Select
        End If

        ' The editing control is cast separately for each combo column, but only the block
        ' matching the current column acts.
        Dim cboSource As ComboBox = TryCast(grdIncomeDetermination.EditingControl, ComboBox)

        If TypeOf cboSource Is ComboBox AndAlso grdIncomeDetermination.CurrentCell.ColumnIndex = colIncomeSourceCd.Index Then

            _curIncomeSource = CType(cboSource.SelectedItem, cCode)
            cboSource.DataSource = _presenter.GetActiveIncomeDetailSource()
            ' If the previously chosen code has status "D", it is not reselected from the active
            ' list. The first active entry is selected instead.
            If _curIncomeSource.Status <> "D" Then
                cboSource.SelectedItem = _curIncomeSource
            Else
                cboSource.SelectedIndex = 0
            End If

        End If

        Dim cboProof As ComboBox = TryCast(grdIncomeDetermination.EditingControl, ComboBox)

        If TypeOf cboProof Is ComboBox AndAlso grdIncomeDetermination.CurrentCell.ColumnIndex = colDetermMethodCd.Index Then

            _curIncomeProof = CType(cboProof.SelectedItem, cCode)
            cboProof.DataSource = _presenter.GetActiveIncomeDetailProof()
            If _curIncomeProof.Status <> "D" Then
                cboProof.SelectedItem = _curIncomeProof
            Else
                cboProof.SelectedIndex = 0
            End If
        End If

        Dim cboPeriod As ComboBox = TryCast(grdIncomeDetermination.EditingControl, ComboBox)

        If TypeOf cboPeriod Is ComboBox AndAlso grdIncomeDetermination.CurrentCell.ColumnIndex = colDetermPeriodCd.Index Then

            _curIncomePeriod = CType(cboPeriod.SelectedItem, cCode)
            cboPeriod.DataSource = _presenter.GetActiveIncomeDetailPeriod()
            If _curIncomePeriod.Status <> "D" Then
                cboPeriod.SelectedItem = _curIncomePeriod
            Else
                cboPeriod.SelectedIndex = 0
            End If

        End If
    End Sub

#End Region

    ''' <summary>
    ''' Captures the signature, then validates with True as the last argument, unlike the other
    ''' validation calls. Once the determination holds a non-empty signature ID, the signature
    ''' button stays disabled.
    ''' </summary>
    Private Sub btnSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSignature.Click

        CaptureSignature()
        Dim valid = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, True)
        Dim latestRecord As Boolean = FindLatestRecord()
        If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
            latestRecord = (CurrentIncomeDeterm.TotalYearlyIncomeString >= 0)
        End If
        btnCheckEligibility.Enabled = valid AndAlso latestRecord
        baseNavigatorUserControl.EnableNavigation = valid

        If Not CurrentIncomeDeterm Is Nothing Then
            btnSignature.Enabled = Not (CurrentIncomeDeterm.SI_ID.HasValue AndAlso CurrentIncomeDeterm.SI_ID.Value <> Guid.Empty)
        Else
            btnSignature.Enabled = True
        End If
    End Sub

    Private Sub cboProofOfResidency_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs)
        If _enableValidate AndAlso Not CurrentIncomeDeterm Is Nothing Then

            AffidavitReasonRequired()

        End If
    End Sub

    Public Sub SetFocus() Implements IIncomeResidency.SetFocus
        txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' Copies each income source from the presenter's latest determination for the family into the
    ''' current one. Each copy gets a new ID and the current determination's ID. Amount, method,
    ''' period and notes are left empty, and the original insert staff and date are kept. The button
    ''' is disabled afterwards, so an import happens once per click.
    ''' </summary>
    Private Sub btnImportSources_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImportSources.Click

        Dim recentIncomeDeterm As cIncomeDeterm
        recentIncomeDeterm = _presenter.LatestIncomeDetermination(CType(bsIncomeDeterm.Current, cIncomeDeterm).IncF_ID, CurrentIncomeDeterm.ID)

        If Not CurrentIncomeDeterm Is Nothing Then

            BindIncomeDetermData()

            Dim copyDetail As cIncomeDetermDetail
            For Each recentDetail As cIncomeDetermDetail In recentIncomeDeterm.cIncomeDetermDetailList
                copyDetail = New cIncomeDetermDetail
                copyDetail.ID = Guid.NewGuid()
                copyDetail.IncD_ID = CurrentIncomeDeterm.ID
                copyDetail.IncomeSourceCd = recentDetail.IncomeSourceCd
                copyDetail.IncomeAmt = Nothing
                copyDetail.DetermMethodCd = Nothing
                copyDetail.DetermPeriodCd = Nothing
                copyDetail.Notes = Nothing
                copyDetail.InsertStfpID = recentDetail.InsertStfpID
                copyDetail.InsertDt = recentDetail.InsertDt

                CurrentIncomeDeterm.cIncomeDetermDetailList.Add(copyDetail)
            Next

            AffidavitReasonRequired()
            ' ResetBindings(False) makes the grid reread the list after rows were added straight
            ' to the underlying collection.
            bsDetermDetail.ResetBindings(False)
            grdIncomeDetermination.RowValid = True

            Dim valid = _presenter.validateIncome(CurrentIncomeDeterm, CurrentIncomeDeterm.cIncomeDetermDetailList, False)
            NavigatorIncomeDetermination.EnableNavigation = valid
            baseNavigatorUserControl.EnableNavigation = valid

            Dim latestRecord As Boolean = FindLatestRecord()
            If Not String.IsNullOrEmpty(_presenter.ProvisionalProofIncome) AndAlso _presenter.ProvisionalProofIncome.ToUpper = "NO" Then
                latestRecord = CurrentIncomeDeterm.cIncomeDetermDetailList.Count > 0
            End If
            ' Unlike the other handlers, checking is enabled from latestRecord alone, without the
            ' validation result.
            btnCheckEligibility.Enabled = latestRecord
        End If

        btnImportSources.Enabled = False
    End Sub

    ''' <summary>
    ''' The presenter is handed the current family before the eligibility popup opens, because the
    ''' popup works from that family.
    ''' </summary>
    Private Sub btnCheckEligibility_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckEligibility.Click
        _presenter.CurrentIncomeFamily = CurrentIncomeFamily
        _presenter.PopupCheckEligibility()
    End Sub

    ''' <summary>
    ''' Opens the adjunct eligibility popup for the current family and determination. The popup also
    ''' gets the ID of the family's first determination and whether the form is in edit mode. It
    ''' opens only when a benefit family ID is set.
    ''' </summary>
    Private Sub llbAdjunctEligibility_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbAdjunctEligibility.LinkClicked

        ' prevent the boot out by not checking eligibility when in an adding/editing mode
        Dim enableValidate As Boolean = _enableValidate
        Dim OgIncD_Id As Guid = Guid.Empty
        If Not CurrentIncomeFamily Is Nothing AndAlso CurrentIncomeFamily.cIncomeDetermList.Count > 0 Then

            OgIncD_Id = CurrentIncomeFamily.cIncomeDetermList(0).ID
        End If
        If Not bsIncomeFamily Is Nothing Then
            Dim incFamily As cIncomeFamily = CType(Me.bsIncomeFamily.Current, cIncomeFamily)
            If Not incFamily Is Nothing AndAlso Not CurrentIncomeDeterm Is Nothing AndAlso Not _presenter.BenefitFamilyID.Equals(Guid.Empty) Then
                _presenter.LoadAdjunctEligibilityPopup(incFamily.ID, _presenter.BenefitFamilyID, CurrentIncomeDeterm.ID, enableValidate, OgIncD_Id)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Security is applied before the base class shows the form, so the navigator buttons start in
    ''' the right state.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        SetAccess(CurrentIncomeDeterm)
        MyBase.OnShown(e)
    End Sub

    ''' <summary>
    ''' Computes add, edit and delete rights for the unit named "IN Income/Residency". When a record
    ''' is given, the check is made against its insert time in local time. A family with an end
    ''' date, or no family at all, disables every right. Add also needs at least one income family,
    ''' and edit and delete need at least one determination.
    ''' </summary>
    Private Sub SetAccess(ByVal currentItem As cIncomeDeterm)
        'check existance of security for user for unit
        'store in base properties
        Dim incomedeterminationAccess As IUnitAccess
        Dim flagDisable As Boolean
        If Not currentItem Is Nothing Then
            incomedeterminationAccess = _presenter.GetAccess("IN Income/Residency", currentItem.InsertDt.ToLocalTime)
        Else
            incomedeterminationAccess = _presenter.GetAccess("IN Income/Residency")
        End If

        If Not CurrentIncomeFamily Is Nothing Then
            ' For example, a family with an end date has all three rights set to False even when
            ' the unit access allows them.
            flagDisable = CurrentIncomeFamily.EndDt.HasValue AndAlso CurrentIncomeFamily.EndDt.Value.Date <> Nothing
        Else
            flagDisable = True
        End If

        If Not incomedeterminationAccess Is Nothing Then
            _canAdd = incomedeterminationAccess.CanAdd AndAlso Not bsIncomeFamily.List.Count <= 0 AndAlso Not flagDisable
            _canEdit = incomedeterminationAccess.CanEdit AndAlso Not bsIncomeDeterm.List.Count <= 0 AndAlso Not flagDisable
            _canDelete = incomedeterminationAccess.CanDelete AndAlso Not bsIncomeDeterm.List.Count <= 0 AndAlso Not flagDisable
        Else
            _canAdd = False
            _canEdit = False
            _canDelete = False
        End If
        NavigatorIncomeDetermination.SetSecurity(_canAdd, _canEdit, _canDelete)
    End Sub

    ''' <summary>
    ''' Looks up the determination's signature image by its SI_ID in the benefit family's list. Only
    ''' an image that has not been saved is removed; saved images stay in the list.
    ''' </summary>
    Private Sub DeleteSignatureImage()
        If CurrentIncomeDeterm Is Nothing Then Exit Sub

        Dim selectCriteria As New Hashtable
        selectCriteria.Add("ID", CurrentIncomeDeterm.SI_ID)
        Dim sig As cSignatureImage = _presenter.BenefitFamily.cSignatureImageList.FindFirstInTheList(selectCriteria)
        If sig Is Nothing Then Exit Sub
        If sig.isNew Then _presenter.BenefitFamily.cSignatureImageList.Remove(sig)

    End Sub

    ''' <summary>
    ''' Trims the code and pads it to four characters, so "M" becomes "M   ".
    ''' </summary>
    Private Function FormattedString(ByVal input As String) As String
        Return input.Trim.PadRight(4)
    End Function

#Region "Other UI Methods"

    ''' <summary>
    ''' The columns use the full code lists so that saved rows with codes that are no longer active
    ''' still display. The editors switch to active-only lists in EditingControlShowing.
    ''' </summary>
    Public Sub BindGridDropDown()
        With colIncomeSourceCd
            .DisplayMember = "LongDc"
            .ValueMember = "AssignedCd"
            .DataSource = _presenter.GetIncomeDetailSource
        End With

        With colDetermMethodCd
            .DisplayMember = "LongDc"
            .ValueMember = "AssignedCd"
            .DataSource = _presenter.GetIncomeDetailProof
        End With

        With colDetermPeriodCd
            .DisplayMember = "LongDc"
            .ValueMember = "AssignedCd"
            .DataSource = _presenter.GetIncomeDetailPeriod
        End With
    End Sub

    Public ReadOnly Property CurrentIncomeDeterm() As cIncomeDeterm Implements IIncomeResidency.CurrentIncomeDeterm
        Get
            Dim current As cIncomeDeterm = Nothing
            If Not Me.bsIncomeDeterm Is Nothing AndAlso bsIncomeDeterm.Position < bsIncomeDeterm.Count AndAlso Not Me.bsIncomeDeterm.Current Is Nothing Then
                current = CType(Me.bsIncomeDeterm.Current, cIncomeDeterm)
            End If
            Return current
        End Get
    End Property

    ''' <summary>
    ''' Unlike CurrentIncomeDeterm, this does not check the position against the count. It returns
    ''' Nothing only when the source has been released or has no current item.
    ''' </summary>
    Private ReadOnly Property CurrentDetermDetail() As cIncomeDetermDetail
        Get
            Dim current As cIncomeDetermDetail = Nothing
            If Not Me.bsDetermDetail Is Nothing AndAlso Not Me.bsDetermDetail.Current Is Nothing Then
                current = CType(Me.bsDetermDetail.Current, cIncomeDetermDetail)
            End If
            Return current
        End Get
    End Property

    ''' <summary>
    ''' Decides whether any detail row uses method code "AFFD". Without such a row it clears both
    ''' the signature link and the affidavit reason and resets the combo to its first entry. With
    ''' one, the signature button is enabled only until a signature ID is recorded. The reason combo
    ''' and its required marker follow the same result even when no determination is selected.
    ''' </summary>
    Private Function AffidavitReasonRequired() As Boolean
        Dim affidavitUsed As Boolean = False

        If Not CurrentIncomeDeterm Is Nothing Then



            For Each incomefamilyDetermdetail As cIncomeDetermDetail In CurrentIncomeDeterm.cIncomeDetermDetailList
                If Not String.IsNullOrEmpty(incomefamilyDetermdetail.DetermMethodCd) Then

                    If incomefamilyDetermdetail.DetermMethodCd.Equals("AFFD") Then
                        affidavitUsed = True
                        Exit For

                    End If

                End If
            Next

            If Not affidavitUsed AndAlso (Not CurrentIncomeDeterm.SI_ID Is Nothing AndAlso CurrentIncomeDeterm.SI_ID <> Guid.Empty) Then
                CurrentIncomeDeterm.SI_ID = Nothing
            End If


            btnSignature.Enabled = affidavitUsed AndAlso (Not CurrentIncomeDeterm.SI_ID.HasValue OrElse CurrentIncomeDeterm.SI_ID.Value = Guid.Empty)


            If Not affidavitUsed AndAlso Not String.IsNullOrEmpty(CurrentIncomeDeterm.AffidavitReasonCd) Then
                CurrentIncomeDeterm.AffidavitReasonCd = Nothing
                cboAffidavitReason.SelectedIndex = 0

            End If
        End If

        cboAffidavitReason.Enabled = affidavitUsed
        WicExtender1.SetRequired(lblAffidavitReason, affidavitUsed)

        Return affidavitUsed

    End Function

    ''' <summary>
    ''' Import is offered only for a family that has no determinations yet. With no family, or a
    ''' released source, it stays disabled.
    ''' </summary>
    Private Sub CheckImportSources()
        Dim isenabled As Boolean = False

        If Not bsIncomeFamily Is Nothing Then

            Dim CurrentIncomeFamily As cIncomeFamily = CType(Me.bsIncomeFamily.Current, cIncomeFamily)

            If Not CurrentIncomeFamily Is Nothing Then

                If CurrentIncomeFamily.cIncomeDetermList.Count > 0 Then
                    isenabled = False
                Else
                    isenabled = True

                End If

            End If

        End If

        btnImportSources.Enabled = (isenabled)

    End Sub

    Private Sub CheckGridValues(ByVal value As Boolean)
        If _bBindData Then
            grdIncomeDetermination.Enabled = True
        ElseIf _blnfirstTime Then
            grdIncomeDetermination.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Gives the number of periods in a year for a trimmed, upper-case period code: 26, 12, 52, 1
    ''' or 24. Any unknown code gives 0, so that row adds nothing to a yearly total.
    ''' </summary>
    Private Function GiveNumberForPeriod(ByVal period As String) As Integer
        Select Case period
            Case "B"
                Return 26
            Case "M"
                Return 12
            Case "W" 'Weekly
                Return 52
            Case "A"
                Return 1
            Case "S" 'Semi Monthly
                Return 24
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' A code multiplies the amount by its yearly count, so 100 with "B" gives 2600. A null or
    ''' empty code returns the amount unchanged, which AmountCalculatedByPeriod relies on to add raw
    ''' amounts.
    ''' </summary>
    Private Function AmountPeriod(ByVal amount As Decimal, ByVal period As String) As Decimal
        Dim amountTotal As Decimal = 0
        If Not String.IsNullOrEmpty(period) Then
            amountTotal = amount * GiveNumberForPeriod(period)
        Else
            amountTotal = amount
        End If
        Return amountTotal
    End Function

    ''' <summary>
    ''' Annualises every grid row and sums the results. Rows missing an amount or a period are
    ''' skipped. With no rows, or no complete row, the result is Nothing rather than zero. Monthly
    ''' 1000 plus weekly 500 gives 38000.
    ''' </summary>
    Private Function AmountCalculatedByYear() As Nullable(Of Decimal)
        ' The period cell value is trimmed and upper-cased before lookup, because stored codes are
        ' padded, for example "M   ".
        Dim amount As Nullable(Of Decimal) = Nothing
        If grdIncomeDetermination.RowCount > 0 Then
            For Index As Integer = 0 To grdIncomeDetermination.Rows.Count - 1

                If Not grdIncomeDetermination.Rows.Item(Index).Cells(colIncomeAmt.Index).Value Is Nothing Then
                    Dim value As Decimal = CType(grdIncomeDetermination.Rows.Item(Index).Cells(colIncomeAmt.Index).Value, Decimal)
                    If Not grdIncomeDetermination.Rows.Item(Index).Cells(colDetermPeriodCd.Index).Value Is Nothing Then
                        Dim IncomePeriod As String = grdIncomeDetermination.Rows.Item(Index).Cells(colDetermPeriodCd.Index).Value.ToString()
                        If Not String.IsNullOrEmpty(IncomePeriod) Then
                            Dim trimPeriod = IncomePeriod.Trim().ToUpper
                            If amount.HasValue Then
                                amount = amount + AmountPeriod(value, trimPeriod)
                            Else
                                amount = AmountPeriod(value, trimPeriod)
                            End If
                        End If
                    End If

                End If

            Next
        End If
        Return amount

    End Function

    ''' <summary>
    ''' Sums the rows in their common period when all rows share one code. For example, two rows of
    ''' 500 and 300 on the same code give 800. When PeriodCalculated returns "A", meaning the rows
    ''' use mixed codes, each row is annualised first. So 1000 on "M" plus 500 on "W" gives 12000 +
    ''' 26000 = 38000. Rows without both an amount and a period are skipped, and no complete row
    ''' gives Nothing.
    ''' </summary>
    Private Function AmountCalculatedByPeriod() As Nullable(Of Decimal)

        Dim amount As Nullable(Of Decimal) = Nothing
        Dim PeriodC As String = PeriodCalculated()

        If grdIncomeDetermination.RowCount > 0 Then
            For Index As Integer = 0 To grdIncomeDetermination.Rows.Count - 1

                If Not grdIncomeDetermination.Rows.Item(Index).Cells(colIncomeAmt.Index).Value Is Nothing Then
                    Dim value As Decimal = CType(grdIncomeDetermination.Rows.Item(Index).Cells(colIncomeAmt.Index).Value, Decimal)
                    If Not grdIncomeDetermination.Rows.Item(Index).Cells(colDetermPeriodCd.Index).Value Is Nothing Then
                        Dim IncomePeriod As String = grdIncomeDetermination.Rows.Item(Index).Cells(colDetermPeriodCd.Index).Value.ToString()
                        If Not String.IsNullOrEmpty(IncomePeriod) Then
                            Dim trimPeriod As String = Nothing
                            If PeriodC = "A" Then
                                trimPeriod = IncomePeriod.Trim().ToUpper
                            End If
                            If amount.HasValue Then
                                amount = amount + AmountPeriod(value, trimPeriod)
                            Else
                                amount = AmountPeriod(value, trimPeriod)
                            End If
                        End If

                    End If

                End If

            Next

        End If

        Return amount
    End Function
    ''' <summary>
    ''' Gives the single period code shared by every row that has one. Any mismatch gives "A". For
    ''' example, "M","M" gives "M", and "M","W" gives "A". Once it is "A", it stays "A" unless every
    ''' later code is also "A". With no period on any row the result is Nothing.
    ''' </summary>
    Private Function PeriodCalculated() As String

        Dim PeriodTotal As String = Nothing
        Dim periodCol As New Collection

        If grdIncomeDetermination.RowCount > 0 Then
            For Index As Integer = 0 To grdIncomeDetermination.Rows.Count - 1

                If Not grdIncomeDetermination.Rows.Item(Index).Cells(colDetermPeriodCd.Index).Value Is Nothing Then

                    Dim IncomePeriod As String = grdIncomeDetermination.Rows.Item(Index).Cells(colDetermPeriodCd.Index).Value.ToString()

                    If Not String.IsNullOrEmpty(IncomePeriod) Then
                        Dim trimPeriod = IncomePeriod.Trim().ToUpper
                        If Not String.IsNullOrEmpty(trimPeriod) Then periodCol.Add(Item:=trimPeriod)
                    End If
                End If

            Next
        End If

        If periodCol.Count > 0 Then
            For Each Period As String In periodCol
                If String.IsNullOrEmpty(PeriodTotal) Then
                    PeriodTotal = Period

                ElseIf PeriodTotal = Period Then

                    PeriodTotal = Period

                Else
                    PeriodTotal = "A"

                End If

            Next

        End If
        If Not String.IsNullOrEmpty(PeriodTotal) Then PeriodTotal = PeriodTotal.Trim

        Return PeriodTotal
    End Function

    ''' <summary>
    ''' Edit and delete are both enabled exactly when the determination source holds at least one
    ''' item.
    ''' </summary>
    Private Sub EnableEditandDelete()
        If Me.bsIncomeDeterm.List.Count = 0 Then
            NavigatorIncomeDetermination.NavigatorEditIsEnabled = False
            NavigatorIncomeDetermination.NavigatorDeleteIsEnabled = False

        Else
            NavigatorIncomeDetermination.NavigatorEditIsEnabled = True
            NavigatorIncomeDetermination.NavigatorDeleteIsEnabled = True

        End If

    End Sub

    ''' <summary>
    ''' Computes a monthly figure from the yearly total. It divides by 12 only when the stored
    ''' yearly text equals the currency-formatted yearly amount. For example, a yearly text of
    ''' $24,000.00 gives $2,000.00, and any other text is left as it is. A missing yearly amount is
    ''' treated as 0.
    ''' </summary>
    Private Sub CalculateMonthly()
        If CurrentIncomeDeterm Is Nothing Then Exit Sub

        Dim yearVal As Decimal = 0

        If CurrentIncomeDeterm.TotalYearlyIncomeAmt.HasValue Then yearVal = CurrentIncomeDeterm.TotalYearlyIncomeAmt.Value

        Dim TotalMonthly As String = CurrentIncomeDeterm.TotalYearlyIncomeString
        If String.Equals(String.Format("{0:C}", yearVal), TotalMonthly) Then

            Dim parsedValue As Decimal = Decimal.Parse(TotalMonthly, NumberStyles.Currency)

            Dim divided = Decimal.Divide(parsedValue, 12)
            TotalMonthly = String.Format("{0:C}", divided)

        End If
    End Sub

#End Region

#Region "Adjunct Eligibility Popup"

    Public Sub AdjunctEligibleCheck() Implements IIncomeResidency.AdjunctEligibleCheck
    End Sub

#End Region

#Region "Signature Capture"

    Private Sub CaptureSignature()
        Dim signatureResponse As SignatureResponse
        Dim langcd As String
        ' With no output language on the benefit family, "ENGL" is sent to the signature pad.
        If String.IsNullOrEmpty(_presenter.ClinicServiceDataModule.BenefitFamily.OutputLanguageCd) Then
            langcd = "ENGL"
        Else
            langcd = _presenter.ClinicServiceDataModule.BenefitFamily.OutputLanguageCd
        End If
        signatureResponse = _presenter.GetSignatureFromPad(GetSignatureRequest("INC", langcd))


        ' The signature is saved and the rows revalidated only when a response came back without
        ' an error message. Otherwise the button stays enabled so the user can try again.
        If Not signatureResponse Is Nothing AndAlso String.IsNullOrWhiteSpace(signatureResponse.ErrorMessage) Then
            _presenter.SaveSignature(CurrentIncomeDeterm, signatureResponse)
            btnSignature.Enabled = False
            grdIncomeDetermination.RowValid = _presenter.Validate(CurrentIncomeDeterm)
        Else
            btnSignature.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Builds a pad request for a non-embedded control with no pad text. The person type choices
    ''' are an empty first entry, then the presenter's head-of-household label, then "Proxy" when
    ''' the benefit family has a proxy.
    ''' </summary>
    Private Function GetSignatureRequest(ByVal signatureType As String, ByVal langcd As String) As SignatureRequest
        Dim request As New SignatureRequest

        request.IsEmbeddedControl = False
        request.SignaturePadText = String.Empty

        Dim HeadOfhouseHoldlble As String = _presenter.HeadOfHouseHoldLabel

        If request.PersonType Is Nothing Then
            request.PersonType = New ClientList(Of String)
        Else
            request.PersonType.Clear()
        End If
        request.PersonType.Add(String.Empty)
        request.PersonType.Add(HeadOfhouseHoldlble)

        If Not _presenter.BenefitFamily.Proxy Is Nothing Then
            request.PersonType.Add("Proxy")
        End If

        request.LanguageCd = langcd
        request.SignatureType = signatureType

        Return request
    End Function

    ''' <summary>
    ''' Builds a signature image from the pad response and the presenter's IDs. Its ID is linked to
    ''' the current determination, and the signature button is disabled so a second capture cannot
    ''' start.
    ''' </summary>
    Public Sub SaveSignature(ByVal response As SignatureResponse)
        Dim signature As New cSignatureImage(_presenter.BenefitFamilyID)
        If Not response.ImageCapture Is Nothing Then
            signature.CapturedImage = response.ImageCapture
        End If
        signature.CaptureDt = DateTimeOffset.Now()
        signature.InsertStfpId = _presenter.CurrentStfpID
        signature.NoSignatureReasonCd = response.ReasonCode
        signature.PersonType = response.PersonType
        signature.SPP_ID = _presenter.SPPID
        signature.UserText = response.SignaturePadText

        CurrentIncomeDeterm.SI_ID = signature.ID
        btnSignature.Enabled = False


    End Sub
#End Region

    ''' <summary>
    ''' True when the current determination's recorded time equals the latest recorded time in the
    ''' list. Several records sharing that time all count as latest. The running maximum starts at
    ''' the default Date, so any real date exceeds it.
    ''' </summary>
    Private Function FindLatestRecord() As Boolean


        Dim RecordDate As Date = Nothing
        Dim latestTime As Boolean = False

        For Each item As cIncomeDeterm In bsIncomeDeterm.List

            If RecordDate < item.RecordedDt.DateTime Then RecordDate = item.RecordedDt.DateTime

        Next
        If Date.Compare(CurrentIncomeDeterm.RecordedDt.DateTime, RecordDate) = 0 Then
            latestTime = True

        End If

        Return latestTime


    End Function

    ''' <summary>
    ''' The determination navigator follows the form's width but never shrinks below its own minimum
    ''' width.
    ''' </summary>
    Private Sub IncomeResidency_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Dim newsize As Size = NavigatorIncomeDetermination.Size
        newsize.Width = Me.Size.Width

        If Not newsize.Width < NavigatorIncomeDetermination.MinimumSize.Width Then
            NavigatorIncomeDetermination.Size = newsize

        End If
    End Sub

    ''' <summary>
    ''' Each change to the household size text looks up the guideline amount again, using the period
    ''' shown in the calculation period label.
    ''' </summary>
    Private Sub mtxtHouseholdSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mtxtHouseholdSize.TextChanged
        GetEligibilityIncomeGuidelineData()
    End Sub

#Region "Other UI, Data bind methods"
    ''' <summary>
    ''' Fills the three summary labels from the current determination. With no determination all
    ''' three are cleared. The guideline amount needs a positive household size and a period code,
    ''' and it is looked up by recorded date, size and trimmed code.
    ''' </summary>
    Private Sub BindIncomeDetermData()
        If CurrentIncomeDeterm Is Nothing Then
            lblEligibilityIncomeGuidelineData.Text = Nothing
            lblCalculationPeriodData.Text = Nothing
            lblCalculatedIncomeData.Text = Nothing
            Exit Sub
        End If

        If Not CurrentIncomeDeterm.DetermPeriodAmt Is Nothing Then
            lblCalculatedIncomeData.Text = String.Format("{0:C}", CurrentIncomeDeterm.DetermPeriodAmt.Value)
        Else
            lblCalculatedIncomeData.Text = Nothing
        End If

        If Not CurrentIncomeDeterm.DetermPeriodCd Is Nothing Then
            lblCalculationPeriodData.Text = GetPeriodDescription(CurrentIncomeDeterm.DetermPeriodCd)
        Else
            lblCalculationPeriodData.Text = Nothing
        End If

        If CurrentIncomeDeterm.HouseholdSizeNr > 0 AndAlso CurrentIncomeDeterm.DetermPeriodCd IsNot Nothing Then
            Dim incomeRange As Nullable(Of Decimal) = _presenter.GetEligibilityIncomeGuidelineAmount(CurrentIncomeDeterm.RecordedDt.Date, CurrentIncomeDeterm.HouseholdSizeNr, CurrentIncomeDeterm.DetermPeriodCd.Trim)
            ' A Nothing or non-positive guideline amount makes this comparison false, so the label
            ' shows "NA".
            If incomeRange > 0 Then
                lblEligibilityIncomeGuidelineData.Text = String.Format("{0:C}", incomeRange)
            Else
                lblEligibilityIncomeGuidelineData.Text = "NA"
            End If
        Else
            lblEligibilityIncomeGuidelineData.Text = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Recovers the period code from the description in the calculation period label through
    ''' GetPeriodCode. An unparsable household size becomes 0, which shows "NA". Without a period
    ''' the label is left unchanged. Without a determination the lookup uses the default Date.
    ''' </summary>
    Private Sub GetEligibilityIncomeGuidelineData()
        Dim iHouseholdSize As Short
        Integer.TryParse(mtxtHouseholdSize.Text, iHouseholdSize)
        Dim sPeriodCode As String = GetPeriodCode(lblCalculationPeriodData.Text.Trim)

        Dim RecordedDate As Date

        If Not CurrentIncomeDeterm Is Nothing Then RecordedDate = CurrentIncomeDeterm.RecordedDt.Date Else RecordedDate = Nothing
        If Not String.IsNullOrEmpty(sPeriodCode) Then
            Dim incomeRange As Nullable(Of Decimal) = _presenter.GetEligibilityIncomeGuidelineAmount(RecordedDate, iHouseholdSize, sPeriodCode.Trim)
            If iHouseholdSize > 0 AndAlso incomeRange > 0 Then
                lblEligibilityIncomeGuidelineData.Text = String.Format("{0:C}", incomeRange)
            Else
                lblEligibilityIncomeGuidelineData.Text = "NA"
            End If
        End If
    End Sub

    Private Function GetPeriodDescription(ByVal periodCode As String) As String
        Dim periodDescription As String = Nothing
        If Not String.IsNullOrEmpty(periodCode) AndAlso Not _presenter.GetIncomeDetailPeriod() Is Nothing Then
            ' Matches by containment, so a padded stored code such as "M   " is found from "M".
            periodDescription = _presenter.GetIncomeDetailPeriod().Find(Function(x As cCode) x.AssignedCd.Contains(periodCode.Trim())).LongDc.Trim()
        End If
        If Not String.IsNullOrEmpty(periodDescription) Then
            periodDescription = periodDescription.Trim
        End If
        Return periodDescription
    End Function

    Private Function GetPeriodCode(ByVal periodDescription As String) As String
        Dim periodCode As String = Nothing
        If Not String.IsNullOrEmpty(periodDescription) AndAlso Not _presenter.GetIncomeDetailPeriod() Is Nothing Then
            ' The reverse lookup compares trimmed descriptions exactly and returns the trimmed
            ' code.
            periodCode = _presenter.GetIncomeDetailPeriod().Find(Function(x As cCode) x.LongDc.Trim.Equals(periodDescription.Trim())).AssignedCd.Trim
        End If
        Return periodCode
    End Function

#End Region

    ''' <summary>
    ''' The notes column gets a wrapped tooltip once it passes 75 characters. The calculator image
    ''' column always reads "Income Calculator".
    ''' </summary>
    Private Sub grdIncomeDetermination_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles grdIncomeDetermination.CellFormatting
        ' Sets a tooltip on each non-empty cell. Notes longer than 75 characters are wrapped by
        ' SplitToolTip, and other cells show their value as text.
        If Not e.Value Is Nothing Then
            Dim cell As DataGridViewCell = grdIncomeDetermination.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If e.ColumnIndex = colNotes.Index Then
                Dim Notes As String = e.Value.ToString
                If Not Notes = Nothing Then
                    If Notes.Length > 75 Then
                        cell.ToolTipText = SplitToolTip(Notes)
                    Else
                        cell.ToolTipText = e.Value.ToString
                    End If
                End If

            Else
                If e.ColumnIndex = colImage.Index Then
                    cell.ToolTipText = "Income Calculator"
                Else
                    cell.ToolTipText = e.Value.ToString
                End If


            End If
            cell = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Splits the text at spaces and rebuilds it word by word, with a space after each word. When a
    ''' line passes 70 characters it ends with a line break. When the remainder is shorter than 8
    ''' characters, the last two characters, the CR LF of vbNewLine, are cut so the remainder joins
    ''' the previous line. For example, a 72-character line followed by "end" becomes one line
    ''' ending in "end ".
    ''' </summary>
    Friend Function SplitToolTip(ByVal strOrig As String) As String
        Dim substring As String = " "
        Dim Newline As String = vbNewLine
        Dim sSeps As String = substring ' We'll split strOrig at each space.
        Dim aResults() As String = strOrig.Split(sSeps)
        Dim aResult As String
        Dim ln As String
        Dim lns As String
        lns = Nothing
        Dim temp As String
        temp = Nothing
        For Each aResult In aResults
            ln = aResult
            temp = temp + ln + substring

            If Len(temp) > 70 Then

                lns = lns + temp + Newline
                temp = ""
            End If
        Next
        If Len(temp) < 8 AndAlso Not String.IsNullOrEmpty(lns) Then
            lns = lns.Substring(0, lns.Length - 2)
        End If

        SplitToolTip = lns + temp

    End Function

End Class
