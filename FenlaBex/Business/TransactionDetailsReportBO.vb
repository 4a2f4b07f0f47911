Imports MicroFour.StrataFrame.Business

Namespace Business
    ''' <summary>
    ''' Transactions with their account's description and type, and typed fields read from the row.
    ''' </summary>
    Public Class TransactionDetailsReportBO
        Inherits BusinessLayer

        ''' <summary>
        ''' The transactions of type (None: every type) dated in the selected period and, when the
        ''' selection names an account, of that account, in date order.
        ''' </summary>
        Public Sub FillByTypeIncludingSelection(ByVal type As TransactionBO.FenlaBexTransactionTypes)
            ' @type holds the enum's number, so None (0) makes the WHERE true for every row. A
            ' blank Selection.AccountCode matches every account. The LEFT JOIN keeps transactions
            ' whose account is not in Accounts, and their AccountDescription and AccountType are
            ' then null. A transaction is returned once for each Selection row whose period covers
            ' its date.
            Fill(Me, "SELECT t.*, a.Description AS AccountDescription, a.AccountType FROM Transactions t " &
                 "JOIN Selection s ON t.TransactionDate BETWEEN s.PeriodFrom AND s.PeriodTo " &
                 "AND (s.AccountCode = '' OR s.AccountCode = t.AccountCode) " &
                 "LEFT JOIN Accounts a ON a.AccountCode = t.AccountCode " &
                 "WHERE @type = 0 OR t.RecordType = @type ORDER BY t.TransactionDate", "@type", CInt(type))
        End Sub

        ''' <summary>
        ''' Reads the current row of the filled table; CInt throws when the column is DBNull.
        ''' </summary>
        Public ReadOnly Property RecordType As Integer
            Get
                Return CInt(CurrentRow("RecordType"))
            End Get
        End Property

        Public ReadOnly Property BusinessPercent As Double
            Get
                Return Amount("BusinessPercent")
            End Get
        End Property

        ''' <summary>
        ''' This property and the other Gross, Tax and Net properties each read the column of the
        ''' same name in the current row through Amount. GstWorksheetBO sums the Business columns of
        ''' the same table.
        ''' </summary>
        Public ReadOnly Property GrossAmt As Double
            Get
                Return Amount("GrossAmt")
            End Get
        End Property

        Public ReadOnly Property GrossAmtPrivate As Double
            Get
                Return Amount("GrossAmtPrivate")
            End Get
        End Property

        Public ReadOnly Property GrossAmtBusiness As Double
            Get
                Return Amount("GrossAmtBusiness")
            End Get
        End Property

        Public ReadOnly Property TaxAmtPrivate As Double
            Get
                Return Amount("TaxAmtPrivate")
            End Get
        End Property

        Public ReadOnly Property TaxAmtBusiness As Double
            Get
                Return Amount("TaxAmtBusiness")
            End Get
        End Property

        Public ReadOnly Property NetAmt As Double
            Get
                Return Amount("NetAmt")
            End Get
        End Property

        Public ReadOnly Property NetAmtPrivate As Double
            Get
                Return Amount("NetAmtPrivate")
            End Get
        End Property

        Public ReadOnly Property NetAmtBusiness As Double
            Get
                Return Amount("NetAmtBusiness")
            End Get
        End Property

        Public ReadOnly Property Export As Boolean?
            Get
                Return Flag("Export")
            End Get
        End Property

        Public ReadOnly Property Capital As Boolean?
            Get
                Return Flag("Capital")
            End Get
        End Property

        ''' <summary>
        ''' CDbl throws on DBNull, so every column read here must hold a value in the current row;
        ''' unlike Flag, this has no null result.
        ''' </summary>
        Private Function Amount(ByVal column As String) As Double
            Return CDbl(CurrentRow(column))
        End Function

        ''' <summary>
        ''' A DBNull column gives Nothing, so an unset flag stays distinct from False. Any other
        ''' value goes through CBool: for example, 1 gives True and 0 gives False.
        ''' </summary>
        Private Function Flag(ByVal column As String) As Boolean?
            If IsDBNull(CurrentRow(column)) Then Return Nothing
            Return CBool(CurrentRow(column))
        End Function
    End Class
End Namespace
