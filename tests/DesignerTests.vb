Imports PerpetuumSoft.Reporting.Designer
Imports PerpetuumSoft.Reporting.View
Imports Xunit

''' <summary>
''' ReportEngine.test, ReportEngine.DesignReport000 and RssSimpleForm.
''' </summary>
Public Class DesignerTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test starts on a fresh
    ''' SQLite file from Harness.UseDatabase, and saves or edits in one test cannot leak into the
    ''' next.
    ''' </summary>
    Public Sub New()
        UseDatabase()
    End Sub

    <Fact>
    Public Sub TestOpensTheEmbeddedTemplateWithTheWorksheetAndSavesAndClosesThroughTheEngine()
        ' ReportEngine.test returns with the designer still open, so the newest DesignerForm in
        ' Application.OpenForms is the one it opened; the stub designer shows its template as XML
        ' in a text box.
        ReportEngine.test("GstWorksheetReport")
        Dim designer = Application.OpenForms.OfType(Of DesignerForm).Last
        Assert.StartsWith("<Document Title=""GST Calculation Sheet""", Find(Of TextBox)(designer).Text)
        ' The "Report data" source holds the worksheet's business object, filled with three rows
        ' from the harness data.
        Assert.Equal(3, CType(designer.Designer.DataSourceManager("Report data"), Reports.GstWorksheetReportBBS).SourceBO.Count)
        ' Pointing ReportsDevFolder at a new, empty temp folder after the designer opened makes
        ' Save as write there, so the check below reads a file no other run wrote; the file takes
        ' the report name with no extension.
        FenlaBex.Base.AppSettings.ReportsDevFolder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Find(Of TextBox)(designer).Text = "<Document Title=""Edited"" />"
        Click(designer, "Save as")
        Assert.StartsWith("<Document Title=""Edited""", IO.File.ReadAllText(IO.Path.Combine(FenlaBex.Base.AppSettings.ReportsDevFolder, "GstWorksheetReport")))
        Dim message As String = Nothing
        ' The handler goes in before the click because closing shows a modal message box;
        ' OnNextForm's timer ticks inside that box's loop, reads its text and dismisses it, so
        ' Click can return.
        OnNextForm(Sub(box)
                       message = MessageText(box)
                       box.Close()
                   End Sub)
        Click(designer, "Close")
        Assert.Equal("Close", message)
        ' Once the box is dismissed the designer is disposed, not just hidden.
        Assert.True(designer.IsDisposed)
    End Sub

    <Fact>
    Public Sub DesignReport000ReopensTheLastTemplateWithIncomeTransactions()
        ' Opening and then disposing a TransactionReportByDate designer sets up the template that
        ' DesignReport000 reopens next.
        ReportEngine.test("TransactionReportByDate")
        Application.OpenForms.OfType(Of DesignerForm).Last.Dispose()
        ReportEngine.DesignReport000(FenlaBexReports.TransactionDetail)
        Using designer = Application.OpenForms.OfType(Of DesignerForm).Last
            Assert.StartsWith("<Document Title=""Transaction Detail""", Find(Of TextBox)(designer).Text)
            Dim source = CType(designer.Designer.DataSourceManager("Report data"), Reports.TransactionReportBBS)
            ' Only the two incomes of the harness data are bound, Consulting then Export sale by
            ' date; Paper, Bank fee and the out-of-period Late row are not.
            Assert.Equal({"Consulting", "Export sale"}, source.SourceBO.CurrentDataTable.Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
        End Using
    End Sub

    <Fact>
    Public Sub RssSimpleFormPreviewsItsPreparedReportAndDesignsIt()
        Using form As New RssSimpleForm
            form.Show()
            Dim shown As String() = Nothing
            Dim modal As Boolean
            ' The Prepare click does not return until the preview closes (the test checks it is
            ' modal), so the handler is set first; it reads the viewer's text box and closes the
            ' preview.
            OnNextForm(Sub(preview)
                           shown = Find(Of TextBox)(preview).Lines
                           modal = preview.Modal
                           preview.Close()
                       End Sub)
            Click(form, "Prepare")
            ' These three lines are the whole prepared report, even though the harness database
            ' holds rows.
            Assert.Equal({"Simple Report", "FenlaBex Reporting", "A report that needs no data."}, shown)
            Assert.True(modal)
            Dim template As String = Nothing
            ' This handler is also set before its click, so it works whether or not Design blocks.
            OnNextForm(Sub(designer)
                           template = Find(Of TextBox)(designer).Text
                           designer.Close()
                       End Sub)
            Click(form, "Design")
            Assert.StartsWith("<Document Title=""Simple Report""", template)
        End Using
    End Sub
End Class
