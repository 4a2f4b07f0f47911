Imports MicroFour.StrataFrame.Business

Namespace Business
    Public Class AccountBO
        Inherits BusinessLayer

        ''' <summary>
        ''' Every account in code order; ListAccountCodeInfo fills its listing with this.
        ''' </summary>
        Public Sub FillAll()
            Fill(Me, "SELECT AccountCode, Description, AccountType FROM Accounts ORDER BY AccountCode")
        End Sub
    End Class

    Public Class TaxCodeBO
        Inherits BusinessLayer

        ''' <summary>
        ''' Every tax code with its rate in code order; ListTaxCodeInfo fills its listing with this.
        ''' </summary>
        Public Sub FillAll()
            Fill(Me, "SELECT TaxCode, Description, Rate FROM TaxCodes ORDER BY TaxCode")
        End Sub
    End Class
End Namespace
