Imports FenlaBex.Business
Imports Xunit

''' <summary>
''' The rules the report runs rest on.
''' </summary>
Public Class RuleTests
    ''' <summary>
    ''' xUnit builds a new instance of this class for each Fact, so UseDatabase runs before every
    ''' test and each test starts from the same setup.
    ''' </summary>
    Public Sub New()
        UseDatabase()
    End Sub

    <Fact>
    Public Sub TransactionReportFieldsSplitExpenseFromIncomeAndNameTheSetFlags()
        Dim source As New Reports.TransactionReportBBS
        ' The None type does not narrow by type: the account test below gets both an expense row
        ' and a bank row back under None.
        source.SourceBO.FillByTypeIncludingSelection(TransactionBO.FenlaBexTransactionTypes.None)
        ' ToDictionary throws on a repeated key, so every Description in the fixture data must be
        ' unique.
        Dim rows = source.Cast(Of Reports.TransactionReportBO).ToDictionary(Function(r) CStr(r.CurrentRow("Description")))
        With rows("Paper")
            ' Worked split at 80% business: gross 115 gives 92 business and 23 private, tax 15
            ' gives 12 and 3, and net 100 gives 80 and 20.
            Assert.Equal({80, 115, 23, 92, 3, 12, 20, 80}, {.ExpenseBusinessPercent, .ExpenseGrossAmt, .ExpenseGrossAmtPrivate, .ExpenseGrossAmtBusiness,
                                                            .ExpenseTaxAmtPrivate, .ExpenseTaxAmtBusiness, .ExpenseNetAmtPrivate, .ExpenseNetAmtBusiness})
            Assert.Equal({0, 0, 0}, {.IncomeGrossAmt, .IncomeTaxAmtBusiness, .IncomeNetAmt})
            ' ExportText is empty here, so ExportOrCapitalText falls back to the capital text.
            Assert.Equal({"", "Capital", "Changes In Capital", "Capital"}, {.ExportText, .CapitalText, .CapitalTextPlural, .ExportOrCapitalText})
        End With
        With rows("Consulting")
            ' Income is counted wholly as business, so the business gross equals the gross of 230,
            ' and net income is 230 minus the tax of 30, which is 200.
            Assert.Equal({230, 230, 30, 190, 200}, {.IncomeGrossAmt, .IncomeGrossAmtBusiness, .IncomeTaxAmtBusiness, .IncomeNetAmtBusiness, .IncomeNetAmt})
            Assert.Equal({0, 0}, {.ExpenseGrossAmt, .ExpenseBusinessPercent})
            Assert.Equal({"", "", ""}, {.ExportText, .CapitalText, .ExportOrCapitalText})
        End With
        Assert.Equal("Export", rows("Export sale").ExportOrCapitalText)
        With rows("Bank fee")
            Assert.Equal({0, 0}, {.ExpenseGrossAmt, .IncomeGrossAmt})
            ' Both export and capital texts are set on this row, yet the combined text stays empty
            ' and both amounts are zero. So the Bank record type keeps the row out of expense,
            ' income and the combined flag text.
            Assert.Equal({"Export", "Capital", "", "Bank"}, {.ExportText, .CapitalText, .ExportOrCapitalText, .RecordTypeDescription})
        End With
    End Sub

    <Fact>
    Public Sub TransactionsAreNarrowedByTypePeriodAndTheSelectedAccount()
        ' Selecting account 400 leaves only the rows posted to it, so Consulting and Export sale
        ' drop out.
        UseDatabase(account:="400")
        Dim transactions As New TransactionDetailsReportBO
        transactions.FillByTypeIncludingSelection(TransactionBO.FenlaBexTransactionTypes.None)
        Assert.Equal({"Paper", "Bank fee"}, transactions.CurrentDataTable.Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
        ' The Expense type narrows the same account further and drops the bank row.
        transactions.FillByTypeIncludingSelection(TransactionBO.FenlaBexTransactionTypes.Expense)
        Assert.Equal({"Paper"}, transactions.CurrentDataTable.Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
    End Sub

    <Fact>
    Public Sub MasterPageShowsItsHeaderAndOnlyTheSelectionPartsItsFlagsAskFor()
        Dim master As New Reports.MasterInfo With {.MasterPageHeader = "Head", .ShowPeriodOnMaster = False}
        master.InitialiseReport()
        ' The header fills the second slot, and the account prompt still appears even though the
        ' period flag is off.
        Assert.Equal({"", "Head", "", Row("Period from", "to"), "Account (blank: all)", ""}, master.ReportSlot.RenderedLines)
    End Sub

    ''' <summary>
    ''' A report with no master, on the template SourceFileName names.
    ''' </summary>
    Private Class NamedTemplateInfo
        Inherits ReportInfo(Of Reports.TransactionReportBBS)

        ''' <summary>
        ''' Left empty, so this report hands no parameters to the engine.
        ''' </summary>
        Public Overrides Sub GetReportParams(sender As Object, e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)
        End Sub

        Public Overrides Function InitialiseReport(Optional designMode As Boolean = False, Optional fileSlotOnly As Boolean = False) As Boolean
            ' The data source name must be set and the data filled before PrepareReport runs.
            ReportDataSourceName = "Detail"
            DataSource.SourceBO.FillByTypeIncludingSelection(TransactionBO.FenlaBexTransactionTypes.None)
            Return PrepareReport(designMode, False, Nothing)
        End Function
    End Class

    <Fact>
    Public Sub TemplatesAreTheLibrarysOwnAndOnlyOtherwiseReadFromTheReportsFolder()
        ' A fresh random folder under temp keeps template files from other runs out of this test.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        FenlaBex.Base.AppSettings.ReportsDevFolder = folder
        IO.File.WriteAllText(IO.Path.Combine(folder, "OnDisk"), "<Document Title=""On disk"" />")
        ' This disk file shares its name with an embedded template. The test expects "Tax Summary"
        ' rather than this file's title, so the embedded template wins over the folder.
        IO.File.WriteAllText(IO.Path.Combine(folder, "acct_taxcodes_peom"), "<Document Title=""Not this"" />")
        Dim onDisk As New NamedTemplateInfo With {.SourceFileName = "OnDisk", .ReportTitleSuffix = " (Income)"}
        Assert.Equal(IO.Path.Combine(folder, "OnDisk"), onDisk.SourceFilePath)
        onDisk.InitialiseReport()
        ' The rendered title is the template's title followed by ReportTitleSuffix.
        Assert.Equal({"On disk (Income)"}, onDisk.ReportSlot.RenderedLines)
        Assert.Equal("On disk (Income)", onDisk.ReportTitle)
        Dim embedded As New NamedTemplateInfo With {.SourceFileName = "acct_taxcodes_peom"}
        embedded.InitialiseReport()
        Assert.Equal("Tax Summary", embedded.ReportSlot.RenderedLines(0))
        onDisk.SourceFileName = ""
        ' An empty SourceFileName yields an empty path rather than the bare folder.
        Assert.Equal("", onDisk.SourceFilePath)
    End Sub
End Class
