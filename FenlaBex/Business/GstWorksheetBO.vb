Imports MicroFour.StrataFrame.Business

Namespace Business
    Public Class GstWorksheetBO
        Inherits BusinessLayer

        ''' <summary>
        ''' One row per record type with the business gross, tax and net totals of the selected
        ''' period, for every account.
        ''' </summary>
        Public Sub FillBySelectedPeriod()
            Fill(Me, "SELECT t.RecordType, SUM(t.GrossAmtBusiness) AS GrossAmtBusiness, SUM(t.TaxAmtBusiness) AS TaxAmtBusiness, " &
                 "SUM(t.NetAmtBusiness) AS NetAmtBusiness FROM Transactions t " &
                 "JOIN Selection s ON t.TransactionDate BETWEEN s.PeriodFrom AND s.PeriodTo " &
                 "GROUP BY t.RecordType ORDER BY t.RecordType")
        End Sub
    End Class
End Namespace
