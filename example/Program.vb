''' <summary>
''' The start of the library: does the host program's part (the database connection and the reports
''' development folder), then what the words after the database file name, in order:
''' "report [mode]", "test template", "DesignReport000 report" or "RssSimpleForm".
''' </summary>
Module Program

    <STAThread>
    Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Dim connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & args(0))
        connection.Open()
        MicroFour.StrataFrame.Data.DataBasics.Connection = connection
        FenlaBex.Base.AppSettings.ReportsDevFolder = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/Reports"))

        Dim mainWindow As New Form With {.Text = "FenlaBex Reporting"}
        AddHandler mainWindow.Shown, Sub() Run(args.Skip(1).ToArray, mainWindow)
        Application.Run(mainWindow)
    End Sub

    Private Sub Run(ByVal words As String(), ByVal mainWindow As Form)
        Dim index As Integer = 0
        Do While index < words.Length
            Select Case words(index)
                Case "test"
                    ReportEngine.test(words(index + 1))
                    index += 2
                Case "DesignReport000"
                    ReportEngine.DesignReport000(CType([Enum].Parse(GetType(FenlaBexReports), words(index + 1)), FenlaBexReports))
                    index += 2
                Case "RssSimpleForm"
                    Call New RssSimpleForm().Show(mainWindow)
                    index += 1
                Case Else
                    Dim report = CType([Enum].Parse(GetType(FenlaBexReports), words(index)), FenlaBexReports)
                    Dim mode As PrintModes
                    index += 1
                    If index < words.Length AndAlso [Enum].TryParse(words(index), mode) Then index += 1 Else mode = PrintModes.PrintPreview
                    ReportEngine.RunReport(report, mode, mainWindow)
            End Select
        Loop
    End Sub
End Module
