Imports FenlaBex.Business
Imports Xunit

''' <summary>
''' Each report run of ReportEngine.RunReport, in preview, on the rows of Harness.UseDatabase.
''' </summary>
Public Class ReportRunTests
    ''' <summary>
    ''' Each test starts from the rows Harness.UseDatabase inserts: Paper, Consulting, Export sale
    ''' and Bank fee in the third quarter of 2026, and Late after it.
    ''' </summary>
    Public Sub New()
        UseDatabase()
    End Sub

    <Fact>
    Public Sub TaxSummaryHasTheMasterPageThenSumsByTaxCode()
        ' The master page's lines (titles, the period 2026-07-01 to 2026-09-30, the blank account)
        ' come before the tax-code band's header and rows.
        Dim lines = Preview(FenlaBexReports.TaxSummary)
        ' FRE income 500 is Export sale; GST expense 115 and 12 are Paper's alone, with Bank fee's
        ' 10 and 1 absent; GST income 230 and 30 are Consulting's.
        Assert.Equal({"Tax Summary", "Tax Code Summary" & vbNewLine & " Former Employees Of Example Enterprises", "Tax Summary",
                      Row("Period from", "to"), Row("2026-07-01", "2026-09-30"), "Account (blank: all)", "",
                      "Tax Summary", Row("Tax code", "Expense gross", "Expense GST", "Income gross", "Income GST"),
                      Row("FRE", 0, 0, 500, 0), Row("GST", 115, 12, 230, 30)}, lines)
    End Sub

    <Fact>
    Public Sub TaxSummaryAccountTypeSumsByAccountTypeAndTaxCode()
        ' The same totals as the tax-code summary, split by account type first: Expense has only
        ' GST, Income has both codes, sorted by type and then code.
        Assert.Equal({Row("Expense", "GST", 115, 12, 0, 0), Row("Income", "FRE", 0, 0, 500, 0), Row("Income", "GST", 0, 0, 230, 30)},
                     After(Preview(FenlaBexReports.TaxSummaryAccountType), "Account type"))
    End Sub

    <Fact>
    Public Sub TaxSummaryTaxCodeAccountTypeSumsByTaxCodeAndAccountType()
        ' The same three groups keyed the other way round, sorted by tax code first.
        Assert.Equal({Row("FRE", "Income", 0, 0, 500, 0), Row("GST", "Expense", 115, 12, 0, 0), Row("GST", "Income", 0, 0, 230, 30)},
                     After(Preview(FenlaBexReports.TaxSummaryTaxCodeAccountType), "Tax code" & vbTab & "Account type"))
    End Sub

    <Fact>
    Public Sub TaxDetailListsEachTransactionWithItsTaxAmounts()
        ' Rows sort by tax code and then date, so Export sale (FRE) leads; Paper carries its 3 and
        ' Capital, Export sale shows Export, and Bank fee appears here although the summaries
        ' leave it out.
        Assert.Equal({Row("2026-08-12", "FRE", "Export sale", 500, 0, 0, "Export"), Row("2026-07-05", "GST", "Paper", 115, 12, 3, "Capital"),
                      Row("2026-08-10", "GST", "Consulting", 230, 30, 0, ""), Row("2026-08-20", "GST", "Bank fee", 10, 1, 0, "")},
                     After(Preview(FenlaBexReports.TaxDetail), "Date"))
    End Sub

    <Fact>
    Public Sub GstCalculationSheetTotalsThePeriodByRecordType()
        ' Grouped by the fifth inserted value: 1 is Bank fee (10, 1, 9), 4 is Paper (92, 12, 80),
        ' and 5 adds Consulting and Export sale, 230+500 = 730, 30+0 = 30, 190+500 = 690.
        Assert.Equal({Row(1, 10, 1, 9), Row(4, 92, 12, 80), Row(5, 730, 30, 690)}, After(Preview(FenlaBexReports.GstCalculationSheet), "Record type"))
    End Sub

    <Fact>
    Public Sub GstCalculationSheetOfAnEmptyPeriodShowsTheMessageAndNoReport()
        ' Starting the period at 2026-09-15 leaves no transaction before its end of 2026-09-30;
        ' Late falls on 2026-10-02.
        UseDatabase(periodFrom:="2026-09-15")
        Dim message As String = Nothing
        Using owner As New Form
            owner.Show()
            ' The message box is modal inside RunReport, so the handler is armed first; once it is
            ' dismissed, the owner must own no preview.
            OnNextForm(Sub(box)
                           message = MessageText(box)
                           box.Close()
                       End Sub)
            ReportEngine.RunReport(FenlaBexReports.GstCalculationSheet, PrintModes.PrintPreview, owner)
            Assert.Empty(owner.OwnedForms)
        End Using
        Assert.Equal("There are no records to report for the selected period.", message)
    End Sub

    <Theory>
    <InlineData(FenlaBexReports.TransactionDetail, "Paper,Consulting,Export sale,Bank fee")>
    <InlineData(FenlaBexReports.TransactionDetailExpenses, "Paper")>
    <InlineData(FenlaBexReports.TransactionDetailIncome, "Consulting,Export sale")>
    Public Sub TransactionDetailListsByDateTheTransactionsOfItsType(ByVal report As FenlaBexReports, ByVal descriptions As String)
        ' The description is the third tab-separated field; the expected order is by date, and
        ' each variant keeps only the transactions of its kind.
        Dim rows = After(Preview(report), "Date" & vbTab & "Account")
        Assert.Equal(descriptions.Split(","c), rows.Select(Function(r) r.Split(vbTab(0))(2)))
    End Sub

    <Theory>
    <InlineData(FenlaBexReports.TransactionDetailAccount, "", "Consulting,Export sale,Paper,Bank fee")>
    <InlineData(FenlaBexReports.TransactionDetailAccountExpenses, "", "Paper")>
    <InlineData(FenlaBexReports.TransactionDetailAccountIncome, " INCOME TRANSACTIONS", "Consulting,Export sale")>
    Public Sub TransactionDetailAccountListsByAccountOnALandscapeMaster(ByVal report As FenlaBexReports, ByVal suffix As String, ByVal descriptions As String)
        ' The landscape master opens with its title, then the report heading beside the title,
        ' which only the income variant extends with a suffix.
        Dim lines = Preview(report)
        Assert.Equal("Accounts", lines(0))
        Assert.Equal(Row("PEOM DETAILED REPORT BY ACCOUNTS", "Transaction Detail by Account" & suffix), lines(1))
        ' An account-name column comes before the description, making it the fourth field; rows go
        ' by account, so 200's Consulting and Export sale precede 400's Paper and Bank fee.
        Dim rows = After(lines, "Account" & vbTab & "Account name")
        Assert.Equal(descriptions.Split(","c), rows.Select(Function(r) r.Split(vbTab(0))(3)))
    End Sub

    <Fact>
    Public Sub TransactionSummaryByAccountSumsByAccount()
        ' Account 200 sums its two incomes, 230+500 = 730 and 190+500 = 690; account 400 shows
        ' only Paper's 115 and 80.
        Assert.Equal({Row("200", 0, 0, 730, 690), Row("400", 115, 80, 0, 0)}, After(Preview(FenlaBexReports.TransactionSummaryByAccount), "Account" & vbTab))
    End Sub

    <Fact>
    Public Sub AccountCodeListingListsTheAccounts()
        ' The header prefix ends in a tab so After stops at the column header and not at the
        ' master line "Account (blank: all)", which also starts with "Account".
        Assert.Equal({Row("200", "Sales", "Income"), Row("400", "Office", "Expense")}, After(Preview(FenlaBexReports.AccountCodeListing), "Account" & vbTab))
    End Sub

    <Fact>
    Public Sub TaxCodeListingListsTheTaxCodes()
        ' FRE sorts before GST, and the rates are the 0 and 15 inserted by the harness.
        Assert.Equal({Row("FRE", "Free", 0), Row("GST", "Goods and services tax", 15)}, After(Preview(FenlaBexReports.TaxCodeListing), "Tax code" & vbTab))
    End Sub

    <Fact>
    Public Sub MasterReportsShowTheTitlePageAlone()
        ' The selection block these masters end with, as the TaxSummary master page shows it.
        Dim selection = {Row("Period from", "to"), Row("2026-07-01", "2026-09-30"), "Account (blank: all)", ""}
        Assert.Equal({"", "", ""}.Concat(selection), Preview(FenlaBexReports.MasterPortrait))
        ' The portrait title page opens with three empty lines; the landscape one opens with an
        ' empty line and then a line of two empty fields, which Row joins as a lone tab.
        Assert.Equal({"", vbTab}.Concat(selection), Preview(FenlaBexReports.MasterLandscape))
    End Sub
End Class
