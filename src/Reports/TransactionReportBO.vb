' Extends the transaction report business object with computed, read-only columns for report
' templates. Amount properties split each row by RecordType, so a row's figures appear either in
' the Expense columns or in the Income columns, with 0 in the other set; text properties turn the
' Export and Capital flags into display strings. GetCustomBindablePropertyDescriptors exposes all
' of these except RecordTypeDescription to data binding by appending reflection descriptors after
' the parent's list. AreCustomDescriptorsEvaluated reports False only on its first read, through a
' flag shared by every instance.
Imports MicroFour.StrataFrame.Business
Imports FenlaBex.Business
Imports System.ComponentModel
Imports MicroFour.StrataFrame
Imports MicroFour.StrataFrame.UI.Windows.Forms

Namespace Reports
''' <summary>
''' Custom report business workset
''' selection is done by the main screen and passed to the create method
''' of this business object, OR this object is actually the selection widget
''' itself.  Process is to get the selection from the peom selection business object
''' then populate this worksetby using CopyFrom with all criteria.
''' </summary>
''' <remarks></remarks>
Public Class TransactionReportBO
    Inherits TransactionDetailsReportBO

    ''' <summary>
    ''' Shared, so one flag serves every instance: only the first read of
    ''' AreCustomDescriptorsEvaluated in the process sees False.
    ''' </summary>
    Private Shared _areCustomDescriptorsEvaluated As Boolean = False

    ''' <summary>
    ''' We have to trap the setting of user selections in its own name space
    ''' as the calling stack is different (Assembly name will not be set) from
    ''' other business objects.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property AreCustomDescriptorsEvaluated() As Boolean
        Get
            ' Captures the old value before setting it, so the first call returns False and every
            ' later call returns True.
            Dim blnEvaluated As Boolean = _areCustomDescriptorsEvaluated
            _areCustomDescriptorsEvaluated = True
            Return blnEvaluated
        End Get
    End Property

    ''' <summary>
    ''' Bindable fields for code over ride not in DB
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Protected Overrides Function GetCustomBindablePropertyDescriptors() As FieldPropertyDescriptor()
        ' Filled with the parent's descriptors first, then this class's report fields in a fixed
        ' order.
        Dim lstReportPropertyDescriptors As New List(Of FieldPropertyDescriptor)

        ' If the parent call throws, the empty Catch discards the exception and the list carries
        ' only the fields added below.
        Try
            'get descriptor from parent.
            lstReportPropertyDescriptors.AddRange(MyBase.GetCustomBindablePropertyDescriptors())
        Catch ex As Exception

        End Try


        ' add any specific report properties
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExpenseBusinessPercent", GetType(TransactionReportBO)))
        ' Each descriptor names a property of this class by string, so these names must stay
        ' identical to the property declarations below.
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExpenseGrossAmt", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExpenseGrossAmtPrivate", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExpenseGrossAmtBusiness", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExpenseTaxAmtPrivate", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExpenseTaxAmtBusiness", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExpenseNetAmtPrivate", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExpenseNetAmtBusiness", GetType(TransactionReportBO)))

        ' The income set has five fields: no private-share columns and no business percent, unlike
        ' the eight expense fields above.
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("IncomeGrossAmt", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("IncomeGrossAmtBusiness", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("IncomeTaxAmtBusiness", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("IncomeNetAmtBusiness", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("IncomeNetAmt", GetType(TransactionReportBO)))

        ' Text columns derived from the Export and Capital flags and from RecordType.
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExportText", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("CapitalText", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("CapitalTextPlural", GetType(TransactionReportBO)))
        lstReportPropertyDescriptors.Add(New ReflectionPropertyDescriptor("ExportOrCapitalText", GetType(TransactionReportBO)))

        ' The result is the parent's descriptors followed by the 17 added here;
        ' RecordTypeDescription is not among them.
        Return lstReportPropertyDescriptors.ToArray()
    End Function


    ''' <summary>
    ''' Unlike the other computed properties, this one gets no descriptor in
    ''' GetCustomBindablePropertyDescriptors; its text comes from BusinessSettings for the current
    ''' RecordType.
    ''' </summary>
    <BusinessFieldDisplayInEditor()> _
    <Description("Record Type Description - Transactioin Type Text")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property RecordTypeDescription As String
        Get
            Return BusinessSettings.GetRecordTypeDescription(RecordType)
        End Get
    End Property


    ''' <summary>
    ''' Every Expense and Income property below follows one rule: it returns its base field when
    ''' RecordType matches its group's record code and 0 otherwise, so expense and income figures
    ''' land in separate columns.
    ''' </summary>
    <BusinessFieldDisplayInEditor()> _
    <Description("ExpenseBusinessPercent -  BusinessPercent for Expense")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExpenseBusinessPercent() As Double
        Get
            ' Example: an expense row with BusinessPercent 40 returns 40; an income row returns 0
            ' whatever its BusinessPercent.
            If RecordType = BusinessSettings.RecordCodeExpense Then
                Return BusinessPercent
            Else
                Return 0
            End If
        End Get
    End Property

    <BusinessFieldDisplayInEditor()> _
    <Description("ExpenseGrossAmt")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExpenseGrossAmt() As Double
        Get
            ' Example: an expense row with GrossAmt 110 gives 110 here while IncomeGrossAmt gives
            ' 0, so a column total sums expense rows only.
            If RecordType = BusinessSettings.RecordCodeExpense Then
                Return GrossAmt
            Else
                Return 0
            End If
        End Get
    End Property

    <BusinessFieldDisplayInEditor()> _
    <Description("ExpenseGrossAmtPrivate")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExpenseGrossAmtPrivate() As Double
        Get
            ' The parentheses do not change the test; it is the same comparison as in the sibling
            ' properties.
            If (RecordType = BusinessSettings.RecordCodeExpense) Then
                Return GrossAmtPrivate
            Else
                Return 0
            End If
        End Get
    End Property

    <BusinessFieldDisplayInEditor()> _
    <Description("ExpenseGrossAmtBusiness")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExpenseGrossAmtBusiness() As Double
        Get
            ' Private and business parts are exposed separately, each gated by the same expense
            ' check.
            If RecordType = BusinessSettings.RecordCodeExpense Then
                Return GrossAmtBusiness
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' The expense tax split has private and business parts only; there is no single expense tax
    ''' column.
    ''' </summary>
    <BusinessFieldDisplayInEditor()> _
    <Description("ExpenseTaxAmtPrivate")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExpenseTaxAmtPrivate() As Double
        Get
            If RecordType = BusinessSettings.RecordCodeExpense Then
                Return TaxAmtPrivate
            Else
                Return 0
            End If
        End Get
    End Property

    <BusinessFieldDisplayInEditor()> _
    <Description("ExpenseTaxAmtBusiness")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExpenseTaxAmtBusiness() As Double
        Get
            ' A row whose RecordType is neither code returns 0 here and from the income properties
            ' alike.
            If RecordType = BusinessSettings.RecordCodeExpense Then
                Return TaxAmtBusiness
            Else
                Return 0
            End If
        End Get
    End Property


    <BusinessFieldDisplayInEditor()> _
    <Description("ExpenseNetAmtPrivate")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExpenseNetAmtPrivate() As Double
        Get
            ' Net figures pass through unchanged for expense rows; no arithmetic happens in these
            ' properties.
            If RecordType = BusinessSettings.RecordCodeExpense Then
                Return NetAmtPrivate
            Else
                Return 0
            End If
        End Get
    End Property

    <BusinessFieldDisplayInEditor()> _
    <Description("ExpenseNetAmtBusiness")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExpenseNetAmtBusiness() As Double
        Get
            If RecordType = BusinessSettings.RecordCodeExpense Then
                Return NetAmtBusiness
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Income properties mirror the expense ones but compare against RecordCodeIncome.
    ''' </summary>
    <BusinessFieldDisplayInEditor()> _
    <Description("IncomeGrossAmt")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property IncomeGrossAmt() As Double
        Get
            ' Example: an income row with GrossAmt 220 gives 220 here and 0 from ExpenseGrossAmt.
            If RecordType = BusinessSettings.RecordCodeIncome Then
                Return GrossAmt
            Else
                Return 0
            End If
        End Get
    End Property

    <BusinessFieldDisplayInEditor()> _
    <Description("IncomeGrossAmtBusiness")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property IncomeGrossAmtBusiness() As Double
        Get
            ' Business share only; income has no private-share counterparts in this class.
            If RecordType = BusinessSettings.RecordCodeIncome Then
                Return GrossAmtBusiness
            Else
                Return 0
            End If
        End Get
    End Property


    <BusinessFieldDisplayInEditor()> _
    <Description("IncomeTaxAmtBusiness")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property IncomeTaxAmtBusiness() As Double
        Get
            ' Reads TaxAmtBusiness, the same base field as ExpenseTaxAmtBusiness; RecordType
            ' decides which of the two columns shows it.
            If RecordType = BusinessSettings.RecordCodeIncome Then
                Return TaxAmtBusiness
            Else
                Return 0
            End If
        End Get
    End Property

    <BusinessFieldDisplayInEditor()> _
    <Description("IncomeNetAmtBusiness")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property IncomeNetAmtBusiness() As Double
        Get
            If RecordType = BusinessSettings.RecordCodeIncome Then
                Return NetAmtBusiness
            Else
                Return 0
            End If
        End Get
    End Property

    <BusinessFieldDisplayInEditor()> _
    <Description("IncomeNetAmt")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property IncomeNetAmt() As Double
        Get
            ' Returns the full NetAmt, while the expense side exposes only the private and
            ' business net parts.
            If RecordType = BusinessSettings.RecordCodeIncome Then
                Return NetAmt
            Else
                Return 0
            End If
        End Get
    End Property


    <BusinessFieldDisplayInEditor()> _
    <Description("ExportText -  Text display for export = true")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExportText As String
        Get
            ' GetValueOrDefault treats an unset Export as False, so Nothing yields an empty
            ' string.
            If Export.GetValueOrDefault Then
                Return Base.Common.ExportText
            Else
                Return String.Empty
            End If
        End Get
    End Property


    <BusinessFieldDisplayInEditor()> _
    <Description("CapitalText -  Text display for Capital = true")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CapitalText As String
        Get
            ' Same rule as ExportText: Nothing or False on Capital yields an empty string.
            If Capital.GetValueOrDefault Then
                Return Base.Common.CapitalText
            Else
                Return String.Empty
            End If
        End Get
    End Property

    <BusinessFieldDisplayInEditor()> _
    <Description("CapitalTextPlural -  Special plural Text display for Capital = true")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CapitalTextPlural As String
        Get
            If Capital.GetValueOrDefault Then
                ' A fixed literal, unlike CapitalText, which reads its wording from Base.Common.
                Return "Changes In Capital"
            Else
                Return String.Empty
            End If
        End Get
    End Property


    <BusinessFieldDisplayInEditor()> _
    <Description("ExportOrCapitalText -  Text display for Export or Capital depending on record type")> _
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ExportOrCapitalText As String
        Get
            ' RecordType picks which flag text shows: expense rows get CapitalText, income rows
            ' get ExportText. Example: an income row with both Capital and Export True shows only
            ' the export text.
            If RecordType = BusinessSettings.RecordCodeExpense Then
                Return CapitalText
            ElseIf RecordType = BusinessSettings.RecordCodeIncome Then
                Return ExportText
            Else
                ' Any other record code falls through to an empty string.
                Return String.Empty
            End If
        End Get
    End Property


End Class
End Namespace
