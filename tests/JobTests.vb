Imports Xunit
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities

''' <summary>
''' One test for each job the module offers, driven through the example shell as a user drives it.
''' </summary>
Public Class JobTests

    <Fact()> _
    Public Sub LoadingTheModuleWiresItsNavigationTopic()
        Ui.Run(Sub()
                   Using shell As New Shell()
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
                       Assert.Equal(2, view.bsIncomeFamily.Count)
                       Assert.Equal(2, view.bsIncomeDeterm.Count)
                       Assert.Equal("3/10/2025", view.CurrentIncomeDeterm.ShortDate)
                       Assert.Equal(1, view.grdIncomeDetermination.RowCount)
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
                       Assert.True(IsEnabled(view.NavigatorIncomeDetermination, "btnDelete"))
                       Press(view.NavigatorControl, "btnNext")
                       Assert.Equal("4/20/2023", view.CurrentIncomeDeterm.ShortDate)
                       Assert.False(IsEnabled(view.NavigatorIncomeDetermination, "btnAdd"))
                       Assert.False(IsEnabled(view.NavigatorIncomeDetermination, "btnEdit"))
                       Assert.False(IsEnabled(view.NavigatorIncomeDetermination, "btnDelete"))
                   End Using
               End Sub)
    End Sub

    <Fact()> _
    Public Sub EditingDetailRowsRecomputesTheTotals()
        Ui.Run(Sub()
                   Using shell As New Shell()
                       Dim view = shell.View
                       Dim grid = view.grdIncomeDetermination
                       Press(view.NavigatorIncomeDetermination, "btnNext")
                       Press(view.NavigatorIncomeDetermination, "btnEdit")
                       view.btnAddRow.PerformClick()
                       EditCell(grid, 2, "CHSP")
                       EditCell(grid, 3, "PAYS")
                       EditCell(grid, 4, "200")
                       EditCell(grid, 6, "M   ")
                       EditCell(grid, 7, "Support from father")
                       Dim detail = view.CurrentIncomeDeterm.cIncomeDetermDetailList(2)
                       Assert.Equal(200D, detail.IncomeAmt.Value)
                       Assert.Equal("Support from father", detail.Notes)
                       Assert.Equal(23550D, view.CurrentIncomeDeterm.TotalYearlyIncomeAmt.Value)
                       Assert.Equal("$23,550.00", view.lblCalculatedIncomeData.Text)
                       Assert.Equal("A", view.CurrentIncomeDeterm.DetermPeriodCd)
                       Assert.True(view.btnCheckEligibility.Enabled)
                       Dim confirm = Ui.Answer("Yes")
                       view.btnRemoveRow.PerformClick()
                       Assert.Equal("Are you sure you want to delete this Income Determination Detail?", confirm.Text)
                       Assert.Equal(21150D, view.CurrentIncomeDeterm.TotalYearlyIncomeAmt.Value)
                       Assert.Contains(detail, view.CurrentIncomeDeterm.cIncomeDetermDetailDeletedList)
                   End Using
               End Sub)
    End Sub

End Class
