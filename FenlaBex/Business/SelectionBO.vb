Imports MicroFour.StrataFrame.Business

Namespace Business
    ''' <summary>
    ''' The user's selection: the period and the account (blank for all) that reports cover.
    ''' </summary>
    Public Class SelectionBO
        Inherits BusinessLayer

        Public Sub FillAll()
            Fill(Me, "SELECT PeriodFrom, PeriodTo, AccountCode FROM Selection")
        End Sub
    End Class
End Namespace
