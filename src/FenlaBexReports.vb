' Lists the reports the application can produce, each with the caption shown to users attached
' through StrataFrame's EnumDisplayValue attribute. The explicit values group reports by hundreds:
' 100s for tax, 200s for transaction detail, 300 for the account summary, 400s for listings, 500s
' for invoices and customers, and 900s for the master page layouts.
Imports MicroFour.StrataFrame.Tools

Public Enum FenlaBexReports
    <EnumDisplayValue("Tax Summary")> TaxSummary = 100
    <EnumDisplayValue("Tax Summary by Account Type")> TaxSummaryAccountType = 110
    ''' <summary>
    ''' At 115 this report sorts between the two tax summaries at 110 and the detail at 120.
    ''' </summary>
    <EnumDisplayValue("Tax Summary by Tax Code and Account Type")> TaxSummaryTaxCodeAccountType = 115
    <EnumDisplayValue("Tax Detail")> TaxDetail = 120
    <EnumDisplayValue("GST Calculation Sheet")> GstCalculationSheet = 130
    <EnumDisplayValue("Transaction Detail")> TransactionDetail = 200
    <EnumDisplayValue("Transaction Detail - Expenses")> TransactionDetailExpenses = 220
    <EnumDisplayValue("Transaction Detail - Income")> TransactionDetailIncome = 230
    <EnumDisplayValue("Transaction Detail by Account Number")> TransactionDetailAccount = 240
    <EnumDisplayValue("Transaction Detail by Account Number - Expenses")> _
        TransactionDetailAccountExpenses = 250
    <EnumDisplayValue("Transaction Detail by Account Number - Income ")> TransactionDetailAccountIncome = 260
    <EnumDisplayValue("Transaction Summary by Account Number")> TransactionSummaryByAccount = 300
    <EnumDisplayValue("Account Number Listing")> AccountCodeListing = 400
    <EnumDisplayValue("Tax Code Listing")> TaxCodeListing = 410
    <EnumDisplayValue("Invoices")> InvoicesByNumber = 500
    <EnumDisplayValue("Customers Listing")> CustomersListing = 510
    ''' <summary>
    ''' The 900 block holds the portrait and landscape master layouts, and their captions repeat the
    ''' member names unchanged.
    ''' </summary>
    <EnumDisplayValue("MasterPortrait")> MasterPortrait = 900
    <EnumDisplayValue("MasterLandscape")> MasterLandscape = 910
End Enum
