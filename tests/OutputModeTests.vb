Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The output modes of ReportEngine.RunReport.
''' </summary>
Public Class OutputModeTests
    ''' <summary>
    ''' Each test gets a fresh database with the rows of Harness.UseDatabase.
    ''' </summary>
    Public Sub New()
        UseDatabase()
    End Sub

    <Fact>
    Public Sub PrintPreviewClosesTheOwnersFormsAndShowsAPreviewKeptInPlaceThatEscCloses()
        ' Seeding this key before the run lets the test check that the preview takes these bounds
        ' as it loads, and lets the final check see a changed width.
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\FenlaBex\PrintPreview")
            key.SetValue("Left", 40)
            key.SetValue("Top", 30)
            key.SetValue("Width", 600)
            key.SetValue("Height", 400)
        End Using
        Using owner As New Form
            owner.Show()
            ' A second form owned by owner shows that RunReport closes what the owner already owns
            ' before adding the preview.
            Dim other As New Form
            other.Show(owner)
            ReportEngine.RunReport(FenlaBexReports.TaxSummary, PrintModes.PrintPreview, owner)
            ' Single also proves the other owned form is gone, leaving the preview as the only
            ' owned form.
            Dim preview = CType(owner.OwnedForms.Single, RssPreview)
            Assert.True(other.IsDisposed)
            Assert.Equal("Preview: Tax Summary (ESC to exit)", preview.Text)
            Assert.Equal(New Rectangle(40, 30, 600, 400), preview.Bounds)
            ' Expense 115 and 12 come from Paper, income 230 and 30 from Consulting; Late is dated
            ' after the period end of 2026-09-30.
            Assert.Contains(Row("GST", 115, 12, 230, 30), Find(Of TextBox)(preview).Lines)
            ' A new width gives the closing code a value to save that differs from the seeded 600.
            preview.Width = 700
            preview.Activate()
            Dim viewerText As TextBox = Find(Of TextBox)(preview)
            ' A WM_KEYDOWN (&H100) for Esc passed to the text box's PreProcessMessage climbs to
            ' the form's ProcessDialogKey as a real key press would, without needing focus;
            ' closing a non-modal form disposes it.
            viewerText.PreProcessMessage(Message.Create(viewerText.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero))
            Assert.True(preview.IsDisposed)
        End Using
        ' Read after the owner is disposed, 700 shows the preview wrote its bounds to the key when
        ' it closed.
        Assert.Equal(700, CInt(Registry.CurrentUser.OpenSubKey("Software\FenlaBex\PrintPreview").GetValue("Width")))
    End Sub

    <Fact>
    Public Sub PrintPreviewModalShowsThePreviewModalAndDisposesItAfter()
        Dim preview As Form = Nothing
        Dim modal As Boolean
        Using owner As New Form
            owner.Show()
            ' RunReport blocks in the preview's modal loop, so the handler must be in place first;
            ' it records the form and closes it.
            OnNextForm(Sub(shown)
                           preview = shown
                           modal = shown.Modal
                           shown.Close()
                       End Sub)
            ReportEngine.RunReport(FenlaBexReports.TaxSummary, PrintModes.PrintPreviewModal, owner)
        End Using
        Assert.IsType(Of RssPreview)(preview)
        Assert.True(modal)
        ' Closing a modal form only hides it, so disposal here shows that RunReport disposed the
        ' preview itself once the dialog returned.
        Assert.True(preview.IsDisposed)
    End Sub

    <Fact>
    Public Sub PrintDirectPrintsOnTheDefaultPrinter()
        ' Printed waits for the PDF the CUPS-PDF queue writes and extracts it with pdftotext
        ' -layout, which pads columns with spaces, hence \s+ between the fields.
        Assert.Matches("GST\s+115\s+12\s+230\s+30", Printed(Sub() ReportEngine.RunReport(FenlaBexReports.TaxSummary, PrintModes.PrintDirect)))
    End Sub

    <Fact>
    Public Sub PrintDialogPrintsOnTheChosenPrinterAndNothingOnCancel()
        ' The lambda reads answer when it runs, so setting it to Cancel below changes the button
        ' the second run clicks; the print dialog is modal, so OnNextForm is armed before each
        ' run.
        Dim answer As String = "OK"
        Dim print As Action = Sub()
                                  OnNextForm(Sub(dialog) Click(dialog, answer))
                                  ReportEngine.RunReport(FenlaBexReports.TaxCodeListing, PrintModes.PrintDialog)
                              End Sub
        Assert.Contains("Goods and services tax", Printed(print))
        answer = "Cancel"
        ' Five seconds, instead of the default sixty, is waited to see that no PDF arrives after
        ' Cancel.
        Assert.Null(Printed(print, wait:=5))
    End Sub

    <Fact>
    Public Sub DesignReportOpensTheFolderTemplateAndSavingWritesIt()
        ' A fresh temp folder holding a copy of the TaxSummary template, acct_taxcodes_peom, keeps
        ' the save below off the files in ReportsFolder.
        FenlaBex.Base.AppSettings.ReportsDevFolder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim template As String = IO.Path.Combine(FenlaBex.Base.AppSettings.ReportsDevFolder, "acct_taxcodes_peom")
        IO.File.Copy(IO.Path.Combine(ReportsFolder, "acct_taxcodes_peom"), template)
        Dim shown As String = Nothing
        ' RunReport does not return until the designer closes, so the handler edits the title,
        ' saves and closes from inside the designer's loop.
        OnNextForm(Sub(designer)
                       Dim xml As TextBox = Find(Of TextBox)(designer)
                       shown = xml.Text
                       xml.Text = xml.Text.Replace("Title=""Tax Summary""", "Title=""Tax Summary by Code""")
                       Click(designer, "Save as")
                       Click(designer, "Close")
                   End Sub)
        ReportEngine.RunReport(FenlaBexReports.TaxSummary, PrintModes.DesignReport)
        Assert.StartsWith("<Document Title=""Tax Summary""", shown)
        ' The copy in the dev folder now has the new title, so Save as writes back to the template
        ' the designer opened.
        Assert.Contains("Title=""Tax Summary by Code""", IO.File.ReadAllText(template))
    End Sub
End Class
