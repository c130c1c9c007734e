Imports System.ComponentModel
Imports Xunit
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.ClinicServices.IncomeResidency
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities.WICValidator

''' <summary>
''' The rules and branches the jobs rest on: validation, totals, system parameters, access, formatting, the
''' income calculator, the client list and the entities' own checks.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' The warning text expected in shell.Messages; the first test shows it is reported even while
    ''' validateIncome still returns True.
    ''' </summary>
    Private Const Warning As String = "The total annual income is more than $25,000.00."

    ''' <summary>
    ''' One monthly row and a yearly total of 30000 pass with only the warning. Clearing
    ''' HouseholdSizeNr adds the "required" message ahead of the warning and makes the call return
    ''' False. The second call's expected list holds just its own messages, so the earlier warning
    ''' does not pile up.
    ''' </summary>
    <Fact()> _
    Public Sub OnlyErrorsOfType16MakeValidateIncomeFail()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim determ = NewDeterm(shell, 3S)
                       determ.cIncomeDetermDetailList.Add(Detail("WAGE", "PAYS", 2500D, "M   "))
                       determ.TotalYearlyIncomeAmt = 30000D
                       Assert.True(shell.Presenter.validateIncome(determ, determ.cIncomeDetermDetailList))
                       Assert.Equal({Warning}, shell.Messages)
                       determ.HouseholdSizeNr = Nothing
                       Assert.False(shell.Presenter.validateIncome(determ, determ.cIncomeDetermDetailList))
                       Assert.Equal({"Household Size is required.", Warning}, shell.Messages)
                   End Using
                   ' The data is changed before the Shell is built: message 9001 loses its
                   ' MessageBoxType attribute. A missing household size must still make validation
                   ' fail.
                   Using shell As New Shell(changeData:=Sub(data) data.Root.Element("ErrorMessages").Elements().First(Function(item) item.@ErrorNumber = "9001").Attribute("MessageBoxType").Remove())
                       Dim determ = NewDeterm(shell, Nothing)
                       Assert.False(shell.Presenter.validateIncome(determ, determ.cIncomeDetermDetailList))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Each value of the ProofOfIncome parameter needs its own Shell, because the change is applied
    ''' to the data before the Shell is built.
    ''' </summary>
    <Fact()> _
    Public Sub ADetailRowIsRequiredOnlyWhileProofOfIncomeIsNo()
        Ui.Run(Sub()
                   For Each proof As String In {"No", "Yes"}
                       Using shell As New Shell(changeData:=Sub(data) Parameter(data, "Certify.Provisional.ProofOfIncome").SetAttributeValue("CharacterValue", proof))
                           Dim determ = NewDeterm(shell, 3S)
                           ' With no detail rows, validation passes only under "Yes". Under "No"
                           ' it fails with the one "record is required" message.
                           Assert.Equal(proof = "Yes", shell.Presenter.validateIncome(determ, determ.cIncomeDetermDetailList))
                           Assert.Equal(If(proof = "No", {"At least one Income Determination record is required."}, New String() {}), shell.Messages)
                       End Using
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' A row whose proof is AFFD needs both AffidavitReasonCd and SI_ID. Each missing one adds its
    ''' own message, and the reason message comes before the signature message.
    ''' </summary>
    <Fact()> _
    Public Sub AnAffidavitRowNeedsAReasonAndASignatureEachOnItsOwn()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim determ = NewDeterm(shell, 3S)
                       determ.cIncomeDetermDetailList.Add(Detail("WAGE", "AFFD", 100D, "M   "))
                       Dim reason = "Affidavit Reason is required.", signature = "Signature is required."
                       ' Sets both fields, then checks the return value and the message list
                       ' together. An empty expected array means validation should pass.
                       Dim check = Sub(reasonCd As String, signatureId As Guid?, expected As String())
                                       determ.AffidavitReasonCd = reasonCd
                                       determ.SI_ID = signatureId
                                       Assert.Equal(expected.Length = 0, shell.Presenter.validateIncome(determ, determ.cIncomeDetermDetailList))
                                       Assert.Equal(expected, shell.Messages)
                                   End Sub
                       check(Nothing, Nothing, {reason, signature})
                       check("CASH", Nothing, {signature})
                       ' Guid.Empty counts as a missing signature, just as Nothing does.
                       check("CASH", Guid.Empty, {signature})
                       check(Nothing, Guid.NewGuid(), {reason})
                       check("CASH", Guid.NewGuid(), New String() {})
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Adds a grid row in edit mode. The row is filled column by column, so the totals can be
    ''' checked before and after its period is set.
    ''' </summary>
    <Fact()> _
    Public Sub RowsOfOnePeriodKeepThatPeriodAndRowsWithoutAPeriodAreLeftOut()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       Dim grid = view.grdIncomeDetermination
                       Dim determ = view.CurrentIncomeDeterm
                       Press(view.NavigatorIncomeDetermination, "btnEdit")
                       view.btnAddRow.PerformClick()
                       EditCell(grid, 2, "CHSP")
                       EditCell(grid, 3, "PAYS")
                       EditCell(grid, 4, "300")
                       ' The new 300 row has no period yet, so it is left out. The totals stay at
                       ' the existing monthly 1450, and 1450 × 12 = 17400 yearly.
                       Assert.Equal({"M", "1450", "17400"}, Totals(determ))
                       ' Period codes are padded to four characters. Once the period is set, the
                       ' row joins the total: 1450 + 300 = 1750 monthly, and 1750 × 12 = 21000.
                       EditCell(grid, 6, "M   ")
                       Assert.Equal({"M", "1750", "21000"}, Totals(determ))
                       Assert.Equal("$1,750.00", view.lblCalculatedIncomeData.Text)
                       Assert.Equal("Monthly", view.lblCalculationPeriodData.Text)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Reads five presenter settings after three kinds of parameter data: set values, blank or
    ''' removed values, and no parameters at all.
    ''' </summary>
    <Fact()> _
    Public Sub TheProvisionalSettingsComeFromTheSystemParameters()
        Ui.Run(Sub()
                   Dim values = Function(shell As Shell) New Object() {shell.Presenter.ProvisionalProofIncome, shell.Presenter.NoProofIncomeMaxMonths, shell.Presenter.ProvisionalNoProofAddrMaxMonths, shell.Presenter.IncomeHouseHoldSizeMin, shell.Presenter.IncomeHouseHoldSizeMax}
                   Using shell As New Shell(changeData:=Sub(data) SetParameters(data, "yEs", 3, 5, 2, 9))
                       ' The proof text comes back with its case kept. The size bounds come back
                       ' as Short and the month counts as Integer, and the boxed types must match
                       ' for the Object arrays to compare equal.
                       Assert.Equal(New Object() {"yEs", 3, 5, 2S, 9S}, values(shell))
                   End Using
                   ' A whitespace-only proof value and removed numeric attributes fall back to
                   ' "NO" and zeros. Emptying SystemParameters gives the same defaults.
                   Using shell As New Shell(changeData:=Sub(data) SetParameters(data, "  ", Nothing, Nothing, Nothing, Nothing))
                       Assert.Equal(New Object() {"NO", 0, 0, 0S, 0S}, values(shell))
                   End Using
                   Using shell As New Shell(changeData:=Sub(data) data.Root.Element("SystemParameters").RemoveNodes())
                       Assert.Equal(New Object() {"NO", 0, 0, 0S, 0S}, values(shell))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Removes every UnitAccess element from the logged-in staff member. After moving to the next
    ''' determination, none of the three editing buttons may be enabled.
    ''' </summary>
    <Fact()> _
    Public Sub StaffWithoutAccessToTheUnitCannotAddEditOrDelete()
        Ui.Run(Sub()
                   Using shell As New Shell(changeData:=Sub(data) data.Root.Element("Staff").Elements().First(Function(person) person.@LoggedIn = "true").Elements("UnitAccess").Remove())
                       Dim navigator = shell.View.NavigatorIncomeDetermination
                       Press(navigator, "btnNext")
                       Assert.Equal("11/18/2025", shell.View.CurrentIncomeDeterm.ShortDate)
                       For Each button As String In {"btnAdd", "btnEdit", "btnDelete"}
                           ' The button name is passed as the assert message, so a failure shows
                           ' which button was still enabled.
                           Assert.False(IsEnabled(navigator, button), button)
                       Next
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The family address is laid out one part per line. Empty or missing parts are dropped, and
    ''' ZipPlus4 is added after a hyphen only when it is non-blank.
    ''' </summary>
    <Fact()> _
    Public Sub TheAddressAndLongNotesAreLaidOutInLines()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim presenter = shell.Presenter
                       Assert.Equal(Lines("1420 Maple Ave", "Apt 3B", "Springfield, IL", "62704-1837"), presenter.FormattedFamilyAddress)
                       presenter.BenefitFamily.CurrentPhysicalAddress = Address("88 Cedar St", "Rear house", Nothing, Nothing)
                       Assert.Equal(Lines("88 Cedar St", "Rear house", "Springfield, IL", "62702"), presenter.FormattedFamilyAddress)
                       ' A whitespace-only apartment and an empty ZipPlus4 are both left out.
                       presenter.BenefitFamily.CurrentPhysicalAddress = Address(Nothing, "PO Box 12", " ", "")
                       Assert.Equal(Lines("PO Box 12", "Springfield, IL", "62702"), presenter.FormattedFamilyAddress)
                       presenter.BenefitFamily.CurrentPhysicalAddress = Address(Nothing, Nothing, "Apt 3B", "0001")
                       Assert.Equal(Lines("Apt 3B", "Springfield, IL", "62702-0001"), presenter.FormattedFamilyAddress)
                       presenter.BenefitFamily.CurrentPhysicalAddress = Address(Nothing, Nothing, Nothing, Nothing)
                       Assert.Equal(Lines("Springfield, IL", "62702"), presenter.FormattedFamilyAddress)
                       ' The repeated text is 80 characters. Adding "abcdefg" (87 characters in
                       ' all) moves that word onto a new line, while "abcdef" (86) stays on one
                       ' line. Either way the word gets a trailing space.
                       Dim line As String = String.Concat(Enumerable.Repeat("abcdefghi ", 8))
                       Assert.Equal(line & vbNewLine & "abcdefg ", shell.View.SplitToolTip(line & "abcdefg"))
                       Assert.Equal(line & "abcdef ", shell.View.SplitToolTip(line & "abcdef"))
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Empty boxes do not count toward the average. BiWeekly: (500 + 700) / 2 = 600. SemiMonthly:
    ''' 3400 / 3 = 1133.33. Hourly: 12.50 × (40 + 30) / 2 = 437.5, sent as a weekly amount.
    ''' </summary>
    <Fact()> _
    Public Sub EachCalculatorTabAveragesItsFilledBoxesAndSendsItsPeriod()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       EditSecondDetermination(shell)
                       AssertCalculated(shell, "Monthly", 2000.5D, "M   ", "txtAmount2", "2000.50")
                       AssertCalculated(shell, "BiWeekly", 600D, "B   ", "txtAmount1", "500", "txtAmount3", "700")
                       AssertCalculated(shell, "SemiMonthly", 1133.33D, "S   ", "txtAmount1", "1000", "txtAmount2", "1100", "txtAmount4", "1300")
                       AssertCalculated(shell, "Hourly", 437.5D, "W   ", "txtRate", "12.50", "txtHours1", "40", "txtHours3", "30")
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' While the calculator is open, the workspace refuses to close and a plain window.Close() is
    ''' ignored. Its own close button first asks about the empty data: Cancel keeps it open, and OK
    ''' closes it once.
    ''' </summary>
    <Fact()> _
    Public Sub TheCalculatorAsksBeforeSendingNothingAndOnlyItsButtonClosesIt()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       EditSecondDetermination(shell)
                       Dim closings As Integer
                       Dim presenter As CalculatorViewPresenter = Nothing
                       UseCalculator(shell, Sub(calculator, window)
                                                ' Reads the calculator's private presenter so its
                                                ' workspace state and IncomeType can be checked
                                                ' after the window is gone.
                                                presenter = CType(Ui.Field(calculator, "_presenter"), CalculatorViewPresenter)
                                                Assert.False(presenter.MyWorkSpace.CanClose)
                                                AddHandler window.FormClosed, Sub(sender, e) closings += 1
                                                window.Close()
                                                Application.DoEvents()
                                                Assert.Equal(0, closings)
                                                ' Ui.Answer is armed before the click that raises
                                                ' the message box, and its Text is read after the
                                                ' click.
                                                Dim ask = Ui.Answer("Cancel")
                                                calculator.btnClose.PerformClick()
                                                Assert.Equal("No data provided for weekly income calculation.", ask.Text)
                                                Application.DoEvents()
                                                Assert.Equal(0, closings)
                                                Dim confirm = Ui.Answer("OK")
                                                calculator.btnClose.PerformClick()
                                                Assert.Equal("No data provided for weekly income calculation.", confirm.Text)
                                            End Sub)
                       ' Exactly one FormClosed event fires, and only after OK. IncomeType is
                       ' cleared, and the workspace can close again.
                       Assert.Equal(1, closings)
                       Assert.Equal("", presenter.IncomeType)
                       Assert.True(presenter.MyWorkSpace.CanClose)
                       Dim detail = shell.View.CurrentIncomeDeterm.cIncomeDetermDetailList(0)
                       ' Closing with nothing entered writes no amount: the first row is expected
                       ' to hold 575 biweekly afterwards.
                       Assert.Equal(575D, detail.IncomeAmt.Value)
                       Assert.Equal("B   ", detail.DetermPeriodCd)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Leaving a tab that holds data asks first. "No" keeps the tab and its text. "Yes" switches
    ''' tabs and clears the old tab's boxes.
    ''' </summary>
    <Fact()> _
    Public Sub LeavingACalculatorTabThatHoldsDataAsksFirst()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       EditSecondDetermination(shell)
                       UseCalculator(shell, Sub(calculator, window)
                                                Dim tabs = calculator.tabIncomeCalculator
                                                Dim weekly = Box(calculator, "Weekly", "txtAmount1")
                                                weekly.Text = "100"
                                                Dim refusal = Ui.Answer("No")
                                                tabs.SelectedTab = calculator.tabIncomeBiWeekly
                                                Assert.Equal("Data entered on this tab will be lost if you switch to a different tab.  Is that what you want to do?", refusal.Text)
                                                Assert.Same(calculator.tabIncomeWeekly, tabs.SelectedTab)
                                                Assert.Equal("100", weekly.Text)
                                                Dim consent = Ui.Answer("Yes")
                                                tabs.SelectedTab = calculator.tabIncomeHourly
                                                Assert.NotNull(consent.Text)
                                                Assert.Same(calculator.tabIncomeHourly, tabs.SelectedTab)
                                                Assert.Equal("", weekly.Text)
                                                ' Hours with no rate still count as data on the
                                                ' Hourly tab, so switching away asks again, and
                                                ' Cancel keeps Hourly selected.
                                                Box(calculator, "Hourly", "txtHours1").Text = "40"
                                                Dim hoursOnly = Ui.Answer("Cancel")
                                                tabs.SelectedTab = calculator.tabIncomeMonthly
                                                Assert.NotNull(hoursOnly.Text)
                                                Assert.Same(calculator.tabIncomeHourly, tabs.SelectedTab)
                                            End Sub)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' b and c both carry 300, which makes the descending sort at the end show whether equal rows
    ''' keep their insertion order.
    ''' </summary>
    <Fact()> _
    Public Sub ClientListFindsByPropertyValuesAndSortsStably()
        Dim a = Detail("WAGE", "PAYS", 100D, "M   "), b = Detail("SELF", "TAXR", 300D, "A   ")
        Dim c = Detail("WAGE", "EMPL", 300D, "W   "), d = Detail("CHSP", "PAYS", 200D, "M   ")
        Dim list As New ClientList(Of cIncomeDetermDetail)
        For Each item In {a, b, c, d}
            list.Add(item)
        Next
        Assert.Same(d, list.Find(Function(x) x.IncomeSourceCd = "CHSP"))
        Assert.Null(list.Find(Function(x) x.IncomeAmt > 300D))
        Dim found = d
        ' Every pair in the Hashtable must match (WAGE and 300 gives c). When nothing matches, the
        ' ByRef argument keeps its previous value, so found stays c.
        list.FindFirstInTheList(Criteria("IncomeSourceCd", "WAGE", "IncomeAmt", 300D), found)
        Assert.Same(c, found)
        list.FindFirstInTheList(Criteria("IncomeSourceCd", "ALIM"), found)
        Assert.Same(c, found)
        Assert.Same(a, list.FindFirstInTheList(Criteria("IncomeSourceCd", "WAGE")))
        Assert.Null(list.FindFirstInTheList(Criteria("IncomeSourceCd", "ALIM")))
        Dim matches As New ClientList(Of cIncomeDetermDetail)
        matches.Add(d)
        ' FindIntheList appends matches in list order to a list it is given, without removing
        ' duplicates: d is already there, then a and d are added.
        list.FindIntheList(Criteria("DetermMethodCd", "PAYS"), matches)
        Assert.Equal({d, a, d}, matches)
        Dim created As ClientList(Of cIncomeDetermDetail) = Nothing
        ' A Nothing list is replaced by a new one holding the matches. The Decimal 300D matches
        ' both b and c.
        list.FindIntheList(Criteria("IncomeAmt", 300D), created)
        Assert.Equal({b, c}, created)
        ' Descending by amount: b (300) stays ahead of c (300), then d (200), then a (100).
        list.SortList("IncomeAmt", ListSortDirection.Descending)
        Assert.Equal({b, c, d, a}, list)
    End Sub

    ''' <summary>
    ''' Validates the entities directly, with no Shell. Each result is rendered as its message
    ''' number plus its joined parameters.
    ''' </summary>
    <Fact()> _
    Public Sub TheEntitiesCheckTheirOwnRules()
        Dim determ As New cIncomeDeterm(Guid.NewGuid(), 1S, 16S, Guid.NewGuid())
        Assert.Equal({"9001 Household Size"}, Results(determ))
        ' The size rule is inclusive at both ends. 1 and 16 pass, while 0 and 17 give 10030 with
        ' the bounds "1,16" from the constructor.
        For Each size As Short In {0S, 1S, 16S, 17S}
            determ.HouseholdSizeNr = size
            Assert.Equal(If(size = 1S OrElse size = 16S, New String() {}, {"10030 1,16"}), Results(determ))
        Next
        Dim detail As New cIncomeDetermDetail(Guid.NewGuid(), "No", "Yes", 1, 2)
        ' A single space counts as a missing income source, so all four required-field errors
        ' appear, in field order.
        detail.IncomeSourceCd = " "
        Assert.Equal({"9001 Income Source", "9001 Proof", "9001 Amount", "9001 Period"}, Results(detail))
        detail.IncomeSourceCd = "WAGE"
        detail.DetermMethodCd = "PAYS"
        ' An amount of zero is accepted, but -0.01 gives 10031.
        detail.IncomeAmt = 0D
        detail.DetermPeriodCd = "M   "
        Assert.Empty(Results(detail))
        detail.IncomeAmt = -0.01D
        Assert.Equal({"10031 Amount"}, Results(detail))
        detail.IncomeAmt = 10D
        ' NOPR without a provisional certification gives 10032. It has no parameters, which leaves
        ' only the trailing space after the number.
        detail.DetermMethodCd = "NOPR"
        Assert.Equal({"10032 "}, Results(detail))
        ' " yes " is accepted despite its padding and case. The row must also be less than two
        ' months old: one day inside passes, and one day past gives 10033 with "2".
        detail.ProvisionalCertificationfornoProofOfIncome = " yes "
        detail.InsertDt = DateTimeOffset.Now.AddMonths(-2).AddDays(1)
        Assert.Empty(Results(detail))
        detail.InsertDt = DateTimeOffset.Now.AddMonths(-2).AddDays(-1)
        Assert.Equal({"10033 2"}, Results(detail))
    End Sub

#Region " Helpers "

    ''' <summary>
    ''' Parameter names in the data carry the "ClinicServices." prefix. First throws when no
    ''' parameter with that name exists.
    ''' </summary>
    Private Shared Function Parameter(ByVal data As XDocument, ByVal name As String) As XElement
        Return data.Root.Element("SystemParameters").Elements().First(Function(item) item.@Name = "ClinicServices." & name)
    End Function

    ''' <summary>
    ''' Sets the provisional parameters; Nothing removes the value.
    ''' </summary>
    Private Shared Sub SetParameters(ByVal data As XDocument, ByVal proofOfIncome As String, ByVal incomeMonths As Object, ByVal addressMonths As Object, ByVal sizeMin As Object, ByVal sizeMax As Object)
        ' Both size bounds are attributes of the same IncomeHouseholdSizeError parameter. The
        ' month counts are written as IntegerValue attributes.
        Parameter(data, "Certify.Provisional.ProofOfIncome").SetAttributeValue("CharacterValue", proofOfIncome)
        Parameter(data, "ProvisionalCertificationNoProofIncomeMaxMonths").SetAttributeValue("IntegerValue", incomeMonths)
        Parameter(data, "ProvisionalCertificationNoProofAddrMaxMonths").SetAttributeValue("IntegerValue", addressMonths)
        Parameter(data, "IncomeHouseholdSizeError").SetAttributeValue("PairMin", sizeMin)
        Parameter(data, "IncomeHouseholdSizeError").SetAttributeValue("PairMax", sizeMax)
    End Sub

    ''' <summary>
    ''' A new determination of the current economic unit (its participants have REG and PREC applications).
    ''' </summary>
    Private Shared Function NewDeterm(ByVal shell As Shell, ByVal size As Short?) As cIncomeDeterm
        ' The determination is created for the family currently shown in the view. Passing Nothing
        ' for size leaves it unset, so the 9001 "Household Size" check can be tested.
        Dim determ = shell.Presenter.CreateNewIncomeDetermination(shell.View.CurrentIncomeFamily.ID)
        determ.HouseholdSizeNr = size
        Return determ
    End Function

    Private Shared Function Detail(ByVal source As String, ByVal proof As String, ByVal amount As Decimal?, ByVal period As String) As cIncomeDetermDetail
        ' Only the four fields the validation and total rules read are set.
        Return New cIncomeDetermDetail With {.IncomeSourceCd = source, .DetermMethodCd = proof, .IncomeAmt = amount, .DetermPeriodCd = period}
    End Function

    ''' <summary>
    ''' Period code, period total and yearly total of a determination.
    ''' </summary>
    Private Shared Function Totals(ByVal determ As cIncomeDeterm) As String()
        ' The "0.##" format drops trailing zeros, so 1450.00 becomes "1450". Value throws if
        ' either amount is still Nothing.
        Return {determ.DetermPeriodCd, determ.DetermPeriodAmt.Value.ToString("0.##"), determ.TotalYearlyIncomeAmt.Value.ToString("0.##")}
    End Function

    Private Shared Function Lines(ByVal ParamArray parts As String()) As String
        Return String.Join(Environment.NewLine, parts)
    End Function

    Private Shared Function Address(ByVal line1 As String, ByVal line2 As String, ByVal apartment As String, ByVal zipPlus4 As String) As cFamilyAddress
        ' City, state and ZIP are fixed, so each address case differs only in the street lines,
        ' the apartment and the ZIP+4.
        Return New cFamilyAddress With {.StreetAddrLine1 = line1, .StreetAddrLine2 = line2, .Apartment = apartment, .City = "Springfield", .State = "IL", .ZipCode = "62702", .ZipPlus4 = zipPlus4}
    End Function

    ''' <summary>
    ''' Takes name/value pairs in order. An odd count runs past the end of the array, and a repeated
    ''' name makes Hashtable.Add throw.
    ''' </summary>
    Private Shared Function Criteria(ByVal ParamArray pairs As Object()) As Hashtable
        Dim table As New Hashtable
        For index As Integer = 0 To pairs.Length - 1 Step 2
            table.Add(pairs(index), pairs(index + 1))
        Next
        Return table
    End Function

    ''' <summary>
    ''' Each result as its message number and parameters, e.g. "10030 1,16".
    ''' </summary>
    Private Shared Function Results(Of T)(ByVal target As T) As String()
        ' Every result is cast to WICValidationResult, whose Message holds the number. A result
        ' with no parameters renders as the number followed by a space.
        Return Validation.Validate(target).Cast(Of WICValidationResult)().Select(Function(result) result.Message & " " & String.Join(",", result.Parameters)).ToArray()
    End Function

    ''' <summary>
    ''' Fills boxes (name, value, ...) on one tab, closes the calculator and checks what reached the first row.
    ''' </summary>
    Private Shared Sub AssertCalculated(ByVal shell As Shell, ByVal tab As String, ByVal amount As Decimal, ByVal period As String, ByVal ParamArray boxes As String())
        ' The tab page is found by the name "tabIncome" plus the tab argument, so tab must be a
        ' page's exact suffix. The boxes come as name/value pairs.
        UseCalculator(shell, Sub(calculator, window)
                                 calculator.tabIncomeCalculator.SelectedTab = CType(calculator.tabIncomeCalculator.Controls("tabIncome" & tab), TabPage)
                                 For index As Integer = 0 To boxes.Length - 1 Step 2
                                     Box(calculator, tab, boxes(index)).Text = boxes(index + 1)
                                 Next
                                 calculator.btnClose.PerformClick()
                             End Sub)
        ' The close button sends the calculated amount to the first detail row, and this checks
        ' that row's amount and period.
        Dim detail = shell.View.CurrentIncomeDeterm.cIncomeDetermDetailList(0)
        Assert.Equal(amount, detail.IncomeAmt.Value)
        Assert.Equal(period, detail.DetermPeriodCd)
    End Sub

#End Region

End Class
