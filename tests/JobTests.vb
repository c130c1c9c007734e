Imports Xunit
Imports TALMEBEX.ClinicServices.IncomeResidency
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities

''' <summary>
''' One test for each job the module offers, driven through the example shell as a user drives it.
''' </summary>
Public Class JobTests

    <Fact()> _
    Public Sub LoadingTheModuleWiresItsNavigationTopic()
        ' Ui.Run executes the body on the shared STA thread that runs the message loop, so the
        ' forms, timers and modal loops behave as they do in the shell, and an assertion failing
        ' there is rethrown here.
        Ui.Run(Sub()
                   Using shell As New Shell()
                       ' Open returns Nothing when the menu item did not place an IncomeResidency
                       ' control in the shell's workspace panel, so this catches a module that
                       ' loaded without wiring its screen.
                       Assert.NotNull(shell.View)
                       Assert.True(shell.View.Visible)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub OpeningTheScreenBindsTheCurrentFamily()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       ' The shipped data file gives the first economic unit two determinations,
                       ' and the screen opens on the one dated 3/10/2025, which has one detail
                       ' row.
                       Assert.Equal(2, view.bsIncomeFamily.Count)
                       Assert.Equal(2, view.bsIncomeDeterm.Count)
                       Assert.Equal("3/10/2025", view.CurrentIncomeDeterm.ShortDate)
                       Assert.Equal(1, view.grdIncomeDetermination.RowCount)
                       ' Column 2 holds the income source code, but FormattedValue gives the
                       ' description the grid's combo shows for it.
                       Assert.Equal("Wages and salary", view.grdIncomeDetermination.Rows(0).Cells(2).FormattedValue)
                       Assert.Equal("$1,450.00", view.lblCalculatedIncomeData.Text)
                       Assert.Equal("Monthly", view.lblCalculationPeriodData.Text)
                       Assert.Equal("$4,109.00", view.lblEligibilityIncomeGuidelineData.Text)
                       Assert.Equal("Paid in cash", view.cboAffidavitReason.Text)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub BrowsingFollowsTheUnitAccessAndEndDate()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       Press(view.NavigatorIncomeDetermination, "btnNext")
                       Assert.Equal("11/18/2025", view.CurrentIncomeDeterm.ShortDate)
                       ' Delete is enabled on the first unit's second determination, which is the
                       ' baseline for the next steps.
                       Assert.True(IsEnabled(view.NavigatorIncomeDetermination, "btnDelete"))
                       ' The outer navigator moves to the next economic unit. With the shipped
                       ' data, its determination buttons are all disabled, so no determination
                       ' there can be added, edited or deleted.
                       Press(view.NavigatorControl, "btnNext")
                       Assert.Equal("4/20/2023", view.CurrentIncomeDeterm.ShortDate)
                       Assert.False(IsEnabled(view.NavigatorIncomeDetermination, "btnAdd"))
                       Assert.False(IsEnabled(view.NavigatorIncomeDetermination, "btnEdit"))
                       Assert.False(IsEnabled(view.NavigatorIncomeDetermination, "btnDelete"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Grid columns used below: 2 source, 3 proof, 4 amount, 5 calculator, 6 period (a
    ''' four-character code padded with spaces), 7 notes.
    ''' </summary>
    <Fact()> _
    Public Sub EditingDetailRowsRecomputesTheTotals()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       Dim grid = view.grdIncomeDetermination
                       EditSecondDetermination(shell)
                       view.btnAddRow.PerformClick()
                       ' Adding a row validates at once, and the new row has no source yet, so the
                       ' required-source message is listed before any cell is filled.
                       Assert.Contains("Income Source is required.", shell.Messages)
                       EditCell(grid, 2, "CHSP")
                       EditCell(grid, 3, "PAYS")
                       EditCell(grid, 4, "200")
                       EditCell(grid, 6, "M   ")
                       EditCell(grid, 7, "Support from father")
                       ' Index 2 is the new third row, because the 11/18/2025 determination starts
                       ' with two detail rows.
                       Dim detail = view.CurrentIncomeDeterm.cIncomeDetermDetailList(2)
                       Assert.Equal(200D, detail.IncomeAmt.Value)
                       Assert.Equal("Support from father", detail.Notes)
                       ' A monthly 200 adds 2,400 a year, so the yearly total rises from 21,150 to
                       ' 23,550.
                       Assert.Equal(23550D, view.CurrentIncomeDeterm.TotalYearlyIncomeAmt.Value)
                       Assert.Equal("$23,550.00", view.lblCalculatedIncomeData.Text)
                       Assert.Equal("A", view.CurrentIncomeDeterm.DetermPeriodCd)
                       Assert.True(view.btnCheckEligibility.Enabled)
                       ' The answer must be armed before the click, because the confirmation box
                       ' is modal and PerformClick does not return until its timer presses Yes.
                       Dim confirm = Ui.Answer("Yes")
                       view.btnRemoveRow.PerformClick()
                       Assert.Equal("Are you sure you want to delete this Income Determination Detail?", confirm.Text)
                       ' Removing the new row takes the total back by 2,400, to 21,150.
                       Assert.Equal(21150D, view.CurrentIncomeDeterm.TotalYearlyIncomeAmt.Value)
                       ' The removed row is kept in the deleted list rather than dropped, so a
                       ' later save still knows about it.
                       Assert.Contains(detail, view.CurrentIncomeDeterm.cIncomeDetermDetailDeletedList)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub AddingADeterminationShowsTheGuidelineForItsHouseholdSize()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       Press(view.NavigatorIncomeDetermination, "btnAdd")
                       Assert.Equal(3, view.bsIncomeDeterm.Count)
                       ' A new determination opens in edit mode with an empty household size,
                       ' which is why the required message appears right after Add.
                       Assert.False(view.mtxtHouseholdSize.ReadOnly)
                       Assert.False(view.grdIncomeDetermination.ReadOnly)
                       Assert.True(view.CurrentIncomeDeterm.isNew)
                       Assert.Contains("Household Size is required.", shell.Messages)
                       view.mtxtHouseholdSize.Focus()
                       view.mtxtHouseholdSize.Text = "4"
                       view.btnAddRow.PerformClick()
                       ' The size typed into the masked box is asserted only after btnAddRow is
                       ' clicked. Until then, this test does not rely on the value reaching the
                       ' entity.
                       Assert.Equal(4S, view.CurrentIncomeDeterm.HouseholdSizeNr.Value)
                       EditCell(view.grdIncomeDetermination, 4, "1000")
                       EditCell(view.grdIncomeDetermination, 6, "M   ")
                       ' The guideline label follows the household size of 4 set above; it is not
                       ' left at the 3/10/2025 figure.
                       Assert.Equal("$5,083.00", view.lblEligibilityIncomeGuidelineData.Text)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub TheCalculatorPutsItsAverageOnTheCurrentRow()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       EditSecondDetermination(shell)
                       ' UseCalculator clicks column 5 of row 0 and runs this body inside the
                       ' calculator's modal loop; an assertion failing here is rethrown after the
                       ' window closes.
                       UseCalculator(shell, Sub(calculator, window)
                                                Assert.Equal("Income Calculator", window.Text)
                                                ' The Weekly tab averages its amounts, so 400 and
                                                ' 500 give 450, which lands on the first row with
                                                ' period "W   ".
                                                Box(calculator, "Weekly", "txtAmount1").Text = "400"
                                                Box(calculator, "Weekly", "txtAmount2").Text = "500"
                                                calculator.btnClose.PerformClick()
                                            End Sub)
                       Dim detail = view.CurrentIncomeDeterm.cIncomeDetermDetailList(0)
                       Assert.Equal(450D, detail.IncomeAmt.Value)
                       Assert.Equal("W   ", detail.DetermPeriodCd)
                       ' The figures fit 26 bi-weekly and 52 weekly periods a year: 21,150 − 575 ×
                       ' 26 + 450 × 52 = 29,600.
                       Assert.Equal(29600D, view.CurrentIncomeDeterm.TotalYearlyIncomeAmt.Value)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub ImportCopiesTheSourcesOfTheLatestDetermination()
        Ui.Run(Sub()
                   ' The end date is removed from the last economic unit so that, after Refresh
                   ' and moving to it, Add can start a determination there too.
                   Using shell As New Shell(changeData:=Sub(data) data.Root.Descendants("IncomeFamily").Last().Attribute("EndDt").Remove())
                       Dim view = shell.View
                       Press(view.NavigatorIncomeDetermination, "btnAdd")
                       view.btnImportSources.PerformClick()
                       Dim details = view.CurrentIncomeDeterm.cIncomeDetermDetailList
                       ' Import copies only the source codes of the latest determination; the
                       ' amounts are left empty for the user to fill in.
                       Assert.Equal({"WAGE", "SELF"}, details.Select(Function(d) d.IncomeSourceCd).ToArray())
                       Assert.False(details(0).IncomeAmt.HasValue)
                       Assert.Equal(2, view.grdIncomeDetermination.RowCount)
                       ' Import is disabled once used, so the same sources cannot be copied twice
                       ' onto the determination.
                       Assert.False(view.btnImportSources.Enabled)
                       ' Refresh rebinds the screen before the test moves to the second unit.
                       shell.Menu("Refresh")
                       Press(view.NavigatorControl, "btnNext")
                       Press(view.NavigatorIncomeDetermination, "btnAdd")
                       view.btnImportSources.PerformClick()
                       ' On the second unit the import uses that unit's own latest determination,
                       ' which has a single unemployment source.
                       Assert.Equal({"UNEM"}, view.CurrentIncomeDeterm.cIncomeDetermDetailList.Select(Function(d) d.IncomeSourceCd).ToArray())
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub AnAffidavitNeedsAReasonAndASignature()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       EditSecondDetermination(shell)
                       Assert.Equal("", view.cboAffidavitReason.Text)
                       ' Setting the proof column to "AFFD" turns the row into an affidavit, which
                       ' enables the reason box and adds two required messages.
                       EditCell(view.grdIncomeDetermination, 3, "AFFD")
                       Assert.True(view.cboAffidavitReason.Enabled)
                       Assert.Contains("Affidavit Reason is required.", shell.Messages)
                       Assert.Contains("Signature is required.", shell.Messages)
                       ' The signature button calls the signature pad service. The stub returns a
                       ' blank image whose person type is the request's first non-blank person
                       ' type.
                       view.btnSignature.PerformClick()
                       Dim signature = shell.Presenter.BenefitFamily.cSignatureImageList.Last()
                       ' The new signature image is appended to the family's list, and its ID is
                       ' stored on the determination.
                       Assert.Equal(signature.ID, view.CurrentIncomeDeterm.SI_ID.Value)
                       Assert.Equal("Parent/Guardian", signature.PersonType)
                       ' After one signature is captured, the button is disabled and the signature
                       ' message is cleared.
                       Assert.False(view.btnSignature.Enabled)
                       Assert.DoesNotContain("Signature is required.", shell.Messages)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub CheckingEligibilityHandsTheFamilyOn()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       EditSecondDetermination(shell)
                       Assert.True(view.btnCheckEligibility.Enabled)
                       view.btnCheckEligibility.PerformClick()
                       ' The shell shows what the module handed on in its popup label, so the test
                       ' reads the hand-off there.
                       Assert.Equal("Check income eligibility: Income check of economic unit 9/12/2024", shell.Popup)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub TheAdjunctEligibilityLinkHandsTheDeterminationOn()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       Dim link = view.llbAdjunctEligibility
                       ' LinkLabel has no public way to click a link, so the protected
                       ' OnLinkClicked is invoked with the first link.
                       link.GetType().GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(link, New Object() {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                       Dim family = view.CurrentIncomeFamily
                       ' Index {2} appears twice because, on opening, the current determination is
                       ' also the family's first.
                       Assert.Equal(String.Format("Adjunct eligibility: economic unit {0}, family {1}, determination {2}, editing False, first determination {2}", family.ID, shell.Presenter.BenefitFamilyID, view.CurrentIncomeDeterm.ID), shell.Popup)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub DeletingADeterminationQueuesItAndItsAdjunctEligibilities()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       Press(view.NavigatorIncomeDetermination, "btnNext")
                       Dim determination = view.CurrentIncomeDeterm
                       ' Armed before the click for the same reason as the row confirmation: the
                       ' delete prompt is modal.
                       Dim confirm = Ui.Answer("Yes")
                       Press(view.NavigatorIncomeDetermination, "btnDelete")
                       Assert.Equal("Are you sure you want to delete this Income Determination?", confirm.Text)
                       Assert.Contains(determination, view.CurrentIncomeFamily.cIncomeDetermDeletedList)
                       Assert.Equal(1, view.bsIncomeDeterm.Count)
                       ' With the 11/18/2025 determination gone, the labels fall back to the
                       ' 3/10/2025 values seen when the screen opened.
                       Assert.Equal({"Monthly", "$1,450.00", "$4,109.00"}, {view.lblCalculationPeriodData.Text, view.lblCalculatedIncomeData.Text, view.lblEligibilityIncomeGuidelineData.Text})
                       ' Both detail rows of the deleted determination are queued for deletion
                       ' along with it.
                       Assert.Equal(2, determination.cIncomeDetermDetailDeletedList.Count)
                       ' Each of the first two participants had exactly one adjunct eligibility,
                       ' and that one is now queued as deleted.
                       For Each participant In shell.Presenter.BenefitFamily.AllParticipants.Take(2)
                           Assert.Empty(participant.cAdjunctEligibilityList)
                           Assert.Single(participant.cAdjunctEligibilityDeletedList)
                       Next
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub SavingStoresTheFamilyAndRebindsReadOnly()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       EditSecondDetermination(shell)
                       view.mtxtHouseholdSize.Focus()
                       view.mtxtHouseholdSize.Text = "5"
                       view.btnAddRow.PerformClick()
                       EditCell(view.grdIncomeDetermination, 2, "CHSP")
                       EditCell(view.grdIncomeDetermination, 3, "PAYS")
                       EditCell(view.grdIncomeDetermination, 4, "200")
                       EditCell(view.grdIncomeDetermination, 6, "M   ")
                       ' Focus is moved off the grid before Save, so pending edits are out of the
                       ' editing controls first.
                       view.SetFocus()
                       Dim determination = view.CurrentIncomeDeterm
                       shell.Menu("Save")
                       ' Saving rebinds the same determination object rather than a reloaded copy.
                       Assert.Same(determination, view.CurrentIncomeDeterm)
                       Assert.Equal(23550D, determination.TotalYearlyIncomeAmt.Value)
                       Assert.Equal("$23,550.00", view.lblCalculatedIncomeData.Text)
                       Assert.True(view.mtxtHouseholdSize.ReadOnly)
                       ' A second shell over the same data file reads what was written, so the
                       ' size of 5 proves the save reached the file.
                       Using reopened As New Shell(dataFile:=shell.DataFile)
                           Assert.Equal(5S, reopened.Presenter.BenefitFamily.cIncomeFamilyList(0).cIncomeDetermList(1).HouseholdSizeNr.Value)
                       End Using
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub SavingIsRefusedWhileTheLastValidationLeftErrors()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       ' The file text is taken before Save so the test can prove that a refused
                       ' save writes nothing.
                       Dim stored = IO.File.ReadAllText(shell.DataFile)
                       Press(shell.View.NavigatorIncomeDetermination, "btnAdd")
                       Dim refusal = Ui.Answer("OK")
                       shell.Menu("Save")
                       ' The refusal box lists the errors of the last validation, starting with
                       ' the empty household size of the new determination.
                       Assert.StartsWith("Household Size is required.", refusal.Text)
                       Assert.Equal(stored, IO.File.ReadAllText(shell.DataFile))
                       Dim view = shell.View
                       view.mtxtHouseholdSize.Focus()
                       view.mtxtHouseholdSize.Text = "2"
                       view.btnAddRow.PerformClick()
                       EditCell(view.grdIncomeDetermination, 4, "700")
                       refusal = Ui.Answer("OK")
                       shell.Menu("Save")
                       ' Only the amount was entered on the new row, so the proof column is still
                       ' missing when Save is tried again.
                       Assert.Contains("Proof is required.", refusal.Text)
                       ' After a refused save, the grid stays bound to the same detail source, and
                       ' the typed 700 is kept and shown as 700.00.
                       Assert.Same(view.bsDetermDetail, view.grdIncomeDetermination.DataSource)
                       Assert.Equal("700.00", view.grdIncomeDetermination(4, 0).Value)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub RefreshRebindsAndCloseReleasesTheBindings()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       ' A bare determination is added straight to the business object, behind the
                       ' bindings; only Refresh makes the count go from 2 to 3.
                       shell.Presenter.BenefitFamily.cIncomeFamilyList(0).cIncomeDetermList.Add(New cIncomeDeterm())
                       shell.Menu("Refresh")
                       Assert.Equal(3, view.bsIncomeDeterm.Count)
                       shell.Menu("Close")
                       ' Close disposes the view, sets its binding source to Nothing and empties
                       ' the workspace panel.
                       Assert.Null(view.bsIncomeDeterm)
                       Assert.True(view.IsDisposed)
                       Assert.Empty(shell.Workspace.Controls)
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub ThePresenterServesTheRestOfTheProgram()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim presenter = shell.Presenter
                       Assert.True(presenter.ValidateSignature(presenter.GetSignaturePadEntity("INC", "ENGL")))
                       ' The signature pad stub returns an empty prompt list for an unknown
                       ' language, so validation fails with the pad text message.
                       Assert.False(presenter.ValidateSignature(presenter.GetSignaturePadEntity("INC", "XXXX")))
                       ' Only the failing call adds a message; the successful check before it
                       ' leaves the list empty.
                       Assert.Equal({"Signature Pad Text is required."}, shell.Messages)
                       Assert.All(presenter.SignatureReasonList, Sub(code) Assert.Equal("A", code.Status))
                       Dim reason = presenter.SignatureReasonList(0)
                       ' AssignedCode maps a reason's long description back to its assigned code.
                       Assert.Equal(reason.AssignedCd, presenter.AssignedCode(reason.LongDc))
                       Dim created = presenter.CreateNewIncomeDetermination(Guid.NewGuid())
                       Assert.Equal(1S, created.HouseHoldSizeMin)
                       Assert.Equal(16S, created.HouseHoldSizeMax)
                       Dim determinations As New TALMEBEX.Infrastructure.Interface.BusinessEntities.ClientList(Of cIncomeDeterm)
                       determinations.Add(created)
                       Assert.False(presenter.Validate(determinations, created.cIncomeDetermDetailList, True))
                       ' Validate replaces the listed messages rather than appending to them, so
                       ' the earlier signature message is gone.
                       Assert.Equal({"Household Size is required."}, shell.Messages)
                       Dim confirm = Ui.Answer("No")
                       ' Answering No makes GetDeleteConfirmation return False; the box's text is
                       ' read after it closes.
                       Assert.False(presenter.GetDeleteConfirmation())
                       Assert.Equal("Are you sure you want to delete this Income Residency?", confirm.Text)
                       presenter.ClearMessages()
                       Assert.Empty(shell.Messages)
                   End Using
               End Sub)
    End Sub

End Class
