Namespace Business
    Public NotInheritable Class TransactionBO
        ''' <summary>
        ''' The members count up from None = 0, so Bank is 1, Contra 2, CreditCard 3, Expense 4,
        ''' Income 5 and Capital 6.
        ''' </summary>
        Public Enum FenlaBexTransactionTypes
            None = 0
            Bank
            Contra
            CreditCard
            Expense
            Income
            Capital
        End Enum
    End Class

    Public NotInheritable Class BusinessSettings
        ''' <summary>
        ''' The RecordType column holds the transaction type's number.
        ''' </summary>
        Public Const RecordCodeExpense As Integer = TransactionBO.FenlaBexTransactionTypes.Expense
        ''' <summary>
        ''' This is 5, as RecordCodeExpense above is 4.
        ''' </summary>
        Public Const RecordCodeIncome As Integer = TransactionBO.FenlaBexTransactionTypes.Income

        ''' <summary>
        ''' A number with no member gives its digits, so 9 gives "9", while 4 gives "Expense".
        ''' </summary>
        Public Shared Function GetRecordTypeDescription(ByVal recordType As Integer) As String
            Return CType(recordType, TransactionBO.FenlaBexTransactionTypes).ToString()
        End Function
    End Class
End Namespace
