' Turns a report enumeration value into a report-info object, initialises it, then acts on the
' print mode. Depending on the mode it opens the template designer, prints through a dialog,
' prints directly or shows a preview window owned by a form. DesignReport000 and test instead
' deserialise a template resource into an inline slot, attach one fixed business data source and
' open a standalone designer. Those two share the static document and file-name fields with
' saveDesign, which serialises the document back to a file. test sets the file name that
' DesignReport000 and saveDesign read.
Imports PerpetuumSoft.Reporting.DOM
Imports FenlaBex.Base
Imports GST
Imports FenlaBex.Business

Public NotInheritable Class ReportEngine

    ''' <summary>
    ''' Template document last opened by DesignReport000 or test; saveDesign serialises this
    ''' instance, so it must be assigned before the designer's Save as action runs.
    ''' </summary>
    Private Shared _report As PerpetuumSoft.Reporting.DOM.Document
    ''' <summary>
    ''' Only test assigns this; DesignReport000 reads its resource by this name and saveDesign
    ''' writes a file of this name into the reports development folder.
    ''' </summary>
    Private Shared _reportFileName As String
    ''' <summary>
    ''' Owner from the latest RunReport call; it parents the preview window and is used to close
    ''' earlier windows it owns.
    ''' </summary>
    Private Shared _OwnerForm As Form


    ''' <summary>
    ''' Builds a new info object per call; the transaction detail variants share two info types and
    ''' differ only by the transaction-type filter, with None for the unfiltered report. Unmapped
    ''' values return Nothing, and RunReport dereferences the result directly, so they end in a
    ''' NullReferenceException.
    ''' </summary>
    Private Shared Function getReportInfo(ByVal rptType As FenlaBexReports) As IReportInfo
        Dim rptInfo As IReportInfo = Nothing
        Select Case rptType
            Case FenlaBexReports.TaxSummary
                rptInfo = New Reports.TaxSummaryTaxCodeInfo
            Case FenlaBexReports.TaxSummaryAccountType
                rptInfo = New Reports.TaxSummaryAccountTypeTaxCodeInfo
            Case FenlaBexReports.TaxSummaryTaxCodeAccountType
                rptInfo = New Reports.TaxSummaryTaxCodeAccountTypeInfo
            Case FenlaBexReports.TaxDetail
                rptInfo = New Reports.TaxDetailsInfo
            Case FenlaBexReports.GstCalculationSheet
                rptInfo = New Reports.GstWorksheetInfo
            Case FenlaBexReports.TransactionDetail
                rptInfo = New Reports.TransactionDetailsByDateInfo(TransactionBO.FenlaBexTransactionTypes.None) 'Bank, Contra, CreditCard, Expense or Income


            Case FenlaBexReports.TransactionDetailExpenses
                rptInfo = New Reports.TransactionDetailsByDateInfo(TransactionBO.FenlaBexTransactionTypes.Expense)
            Case FenlaBexReports.TransactionDetailIncome
                rptInfo = New Reports.TransactionDetailsByDateInfo(TransactionBO.FenlaBexTransactionTypes.Income)

            Case FenlaBexReports.TransactionDetailAccount
                rptInfo = New Reports.TransactionDetailsByAccountInfo(TransactionBO.FenlaBexTransactionTypes.None)
            Case FenlaBexReports.TransactionDetailAccountExpenses
                rptInfo = New Reports.TransactionDetailsByAccountInfo(TransactionBO.FenlaBexTransactionTypes.Expense)
            Case FenlaBexReports.TransactionDetailAccountIncome
                rptInfo = New Reports.TransactionDetailsByAccountInfo(TransactionBO.FenlaBexTransactionTypes.Income)
            Case FenlaBexReports.TransactionSummaryByAccount
                rptInfo = New Reports.TransactionSummaryByAccountInfo
            Case FenlaBexReports.TaxCodeListing
                rptInfo = New Reports.ListTaxCodeInfo
            Case FenlaBexReports.AccountCodeListing
                rptInfo = New Reports.ListAccountCodeInfo
            Case FenlaBexReports.MasterPortrait
                rptInfo = New Reports.MasterInfo()
            ' The landscape master reuses the portrait info type and only changes the orientation
            ' after construction.
            Case FenlaBexReports.MasterLandscape
                rptInfo = New Reports.MasterInfo()
                rptInfo.PageOrientation = PageOrientation.Landscape
            Case Else
        End Select

        Return rptInfo
    End Function

    ''' <summary>
    ''' Only DesignReport passes True as the design flag to InitialiseReport; when InitialiseReport
    ''' returns False, nothing is designed, printed or shown.
    ''' </summary>
    Public Shared Sub RunReport(ByVal reportType As FenlaBexReports, Optional ByVal printMode As PrintModes = PrintModes.PrintPreview, Optional ByVal ownerForm As Form = Nothing)
        _OwnerForm = ownerForm
        Dim rptInfo As IReportInfo = getReportInfo(reportType)
        If rptInfo.InitialiseReport(printMode = PrintModes.DesignReport, False) Then
            ' The slot is captured once and used as the source for both the print documents and
            ' the preview.
            Dim reportSource As PerpetuumSoft.Reporting.Components.IReportSource = rptInfo.ReportSlot
            Select Case printMode
                Case PrintModes.DesignReport
                    ' Once DesignTemplate returns, the slot's manager and then the slot are
                    ' disposed and the info reference is cleared, so this mode keeps nothing for
                    ' later calls.
                    rptInfo.ReportSlot.DesignTemplate()
                    rptInfo.ReportSlot.Manager.Dispose()
                    rptInfo.ReportSlot.Dispose()
                    rptInfo = Nothing
                Case PrintModes.PrintDialog
                    Dim dlg As New PrintDialog
                    ' Requests the extended Windows print dialog instead of the older style.
                    dlg.UseEXDialog = True

                    ' Printing uses the printer the user chose and happens only on OK; Cancel
                    ' leaves the prepared report unprinted.
                    If dlg.ShowDialog = DialogResult.OK Then
                        Dim doc As New PerpetuumSoft.Reporting.Components.ReportPrintDocument
                        doc.PrinterSettings = dlg.PrinterSettings
                        doc.Source = reportSource
                        doc.Print()
                    End If

                Case PrintModes.PrintDirect
                    ' A new print document without explicit settings prints to the default
                    ' printer.
                    Dim doc As New PerpetuumSoft.Reporting.Components.ReportPrintDocument
                    doc.Source = reportSource
                    doc.Print()
                Case PrintModes.PrintPreview, PrintModes.PrintPreviewModal
                    Dim rptPreview As RssPreview = Nothing

                    ' Closes every form owned by the owner, which includes a modeless preview
                    ' opened by an earlier call with the same owner. Without an owner, earlier
                    ' previews stay open.
                    If _OwnerForm IsNot Nothing Then
                        For Each frm As Windows.Forms.Form In _OwnerForm.OwnedForms
                            frm.Close()
                        Next
                    End If


                    rptPreview = New RssPreview(reportSource)
                    ' Hands the preview the application's registry key for print preview.
                    rptPreview.RegistryRepositoryKey = FenlaBex.Base.AppSettings.GetRegKey(RegKeys.PrintPreview)
                    rptPreview.ReportViewer1.ShowContent = rptInfo.ShowContentButton
                    ' A report titled Tax Detail gives the caption "Preview: Tax Detail (ESC to
                    ' exit)".
                    rptPreview.Text = "Preview: " & rptInfo.ReportTitle & " (ESC to exit)"
                    ' The modal preview is disposed by the Using block once it closes. The
                    ' modeless one stays alive, owned by _OwnerForm, so the loop above can close
                    ' it on the next call.
                    If printMode = PrintModes.PrintPreviewModal Then
                        Using rptPreview
                            rptPreview.ShowDialog(_OwnerForm)
                        End Using
                    Else
                        rptPreview.Show(_OwnerForm)
                        rptPreview.Focus()
                    End If


            End Select

        End If
    End Sub

    ''' <summary>
    ''' Builds the designer the same way test does, but reads the resource by the stored
    ''' _reportFileName with no assembly given and binds income transactions including the current
    ''' selection.
    ''' </summary>
    Public Shared Sub DesignReport000(ByVal reportType As FenlaBexReports)
        Dim templateXml As String = FenlaBex.Base.Common.GetResourceContent(_reportFileName, Nothing)
        Dim s As New IO.StringReader(templateXml)
        Dim repManager As New PerpetuumSoft.Reporting.Components.ReportManager
        Dim doc As PerpetuumSoft.Reporting.DOM.Document
        Dim slot As New PerpetuumSoft.Reporting.Components.InlineReportSlot
        Dim reportDs = New Reports.TransactionReportBBS
        reportDs.SourceBO.FillByTypeIncludingSelection(TransactionBO.FenlaBexTransactionTypes.Income)
        ' The XML is deserialised into a document and stored in the inline slot, so the slot and
        ' the designer work on the same template.
        doc = CType(PerpetuumSoft.Framework.Serialization.XSerializationManager.Read(s), PerpetuumSoft.Reporting.DOM.Document)
        slot.SaveReport(doc)

        ' The designer takes its data source manager from this manager, so it lists the data under
        ' this name.
        repManager.DataSources.Add("Report data", reportDs)
        repManager.Reports.Add(slot)
        ' Kept so saveDesign can serialise what the designer edits.
        _report = doc

        Dim dsgn As New PerpetuumSoft.Reporting.Designer.DesignerForm
        dsgn.Designer.DataSourceManager = repManager.DataSources
        dsgn.Designer.AttachDocument(slot, doc)

        ' Save as is redirected to saveDesign, and Close shows a message box through close.
        AddHandler dsgn.Designer.Actions("Save as").Executing, AddressOf saveDesign
        AddHandler dsgn.Designer.Actions("Close").Executing, AddressOf close

        dsgn.Show()
    End Sub

    ''' <summary>
    ''' Records the file name for saveDesign, reads the template from this assembly's resources and
    ''' binds GST worksheet data for the selected period.
    ''' </summary>
    Public Shared Sub test(ByVal reportFileName As String)
        _reportFileName = reportFileName
        Dim templateXml As String = FenlaBex.Base.Common.GetResourceContent(reportFileName, System.Reflection.Assembly.GetExecutingAssembly)
        Dim s As New IO.StringReader(templateXml)
        Dim repManager As New PerpetuumSoft.Reporting.Components.ReportManager
        Dim doc As PerpetuumSoft.Reporting.DOM.Document
        Dim slot As New PerpetuumSoft.Reporting.Components.InlineReportSlot
        Dim reportDs = New Reports.GstWorksheetReportBBS
        reportDs.SourceBO.FillBySelectedPeriod()
        doc = CType(PerpetuumSoft.Framework.Serialization.XSerializationManager.Read(s), PerpetuumSoft.Reporting.DOM.Document)
        slot.SaveReport(doc)
        repManager.DataSources.Add("Report data", reportDs)
        repManager.Reports.Add(slot)


        _report = doc

        Dim designMode As Boolean = True
        If designMode Then
            Dim dsgn As New PerpetuumSoft.Reporting.Designer.DesignerForm
            dsgn.Designer.DataSourceManager = repManager.DataSources
            dsgn.Designer.AttachDocument(slot, doc)

            AddHandler dsgn.Designer.Actions("Save as").Executing, AddressOf saveDesign
            AddHandler dsgn.Designer.Actions("Close").Executing, AddressOf close

            dsgn.Show()
        Else
            ' Rendering first gives the preview finished pages to show; its content pane is
            ' hidden.
            slot.RenderDocument()

            Using previewForm As PerpetuumSoft.Reporting.View.PreviewForm = _
             New PerpetuumSoft.Reporting.View.PreviewForm(slot)
                previewForm.ReportViewer.ShowContent = False
                previewForm.ShowDialog()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Setting Handled stops the designer's own Save as from running after this handler.
    ''' </summary>
    Private Shared Sub saveDesign(ByVal sender As Object, ByVal e As PerpetuumSoft.Reporting.Windows.Forms.ExecutingEventArgs)

        e.Handled = True

        ' The embedded resource is read-only, so the design is written to the template of the same
        ' name in the reports development folder, from which the resource is built.
        Using writer As New IO.StreamWriter(IO.Path.Combine(FenlaBex.Base.AppSettings.ReportsDevFolder, _reportFileName))

            ' The StreamWriter overwrites any existing file of that name with the serialised
            ' _report.
            writer.Write(PerpetuumSoft.Framework.Serialization.XSerializationManager.Write(_report))
        End Using

    End Sub

    ''' <summary>
    ''' Unlike saveDesign, this leaves e.Handled unset, so the designer's own Close handling is not
    ''' suppressed.
    ''' </summary>
    Private Shared Sub close(ByVal sender As Object, ByVal e As PerpetuumSoft.Reporting.Windows.Forms.ExecutingEventArgs)

        MsgBox("Close")

    End Sub
End Class
