Imports MicroFour.StrataFrame.Data
Imports Mono.Data.Sqlite
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test a database made from schema.sql with the rows below, the way the host program
''' gives its connection, and drives the forms that the library opens.
''' </summary>
Friend Module Harness
    Friend ReadOnly ReportsFolder As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/Reports"))

    ''' <summary>
    ''' The selection covers the third quarter of 2026 and the account given (blank: all). In it:
    ''' an expense (capital, export unset), two incomes (one export), a bank fee with both flags;
    ''' after it a late expense.
    ''' </summary>
    Friend Sub UseDatabase(Optional ByVal periodFrom As String = "2026-07-01", Optional ByVal account As String = "")
        If DataBasics.Connection IsNot Nothing Then DataBasics.Connection.Close()
        Dim connection As New SqliteConnection("Data Source=" & IO.Path.GetTempFileName())
        connection.Open()
        DataBasics.Connection = connection
        Execute(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Business/schema.sql")))
        Execute("INSERT INTO Selection VALUES (@p0, @p1, @p2)", periodFrom, "2026-09-30", account)
        Execute("INSERT INTO Accounts VALUES (@p0, @p1, @p2), (@p3, @p4, @p5)", "200", "Sales", "Income", "400", "Office", "Expense")
        Execute("INSERT INTO TaxCodes VALUES (@p0, @p1, @p2), (@p3, @p4, @p5)", "GST", "Goods and services tax", 15, "FRE", "Free", 0)
        Dim insert As String = "INSERT INTO Transactions VALUES (" & String.Join(", ", Enumerable.Range(0, 16).Select(Function(i) "@p" & i)) & ")"
        Execute(insert, "2026-07-05", "400", "GST", "Paper", 4, 80, 115, 23, 92, 3, 12, 100, 20, 80, DBNull.Value, True)
        Execute(insert, "2026-08-10", "200", "GST", "Consulting", 5, 100, 230, 0, 230, 0, 30, 200, 0, 190, False, DBNull.Value)
        Execute(insert, "2026-08-12", "200", "FRE", "Export sale", 5, 100, 500, 0, 500, 0, 0, 500, 0, 500, True, DBNull.Value)
        Execute(insert, "2026-08-20", "400", "GST", "Bank fee", 1, 100, 10, 0, 10, 0, 1, 9, 0, 9, True, True)
        Execute(insert, "2026-10-02", "400", "GST", "Late", 4, 100, 46, 0, 46, 0, 6, 40, 0, 40, False, False)
    End Sub

    Private Sub Execute(ByVal sql As String, ParamArray ByVal values As Object())
        Using command = DataBasics.Connection.CreateCommand()
            command.CommandText = sql
            For index As Integer = 0 To values.Length - 1
                command.Parameters.Add(New SqliteParameter("@p" & index, values(index)))
            Next
            command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Runs the report in preview owned by a new window and returns the preview's rendered lines.
    ''' </summary>
    Friend Function Preview(ByVal report As FenlaBexReports) As List(Of String)
        Using owner As New Form
            owner.Show()
            ReportEngine.RunReport(report, PrintModes.PrintPreview, owner)
            Return Find(Of PerpetuumSoft.Reporting.View.ReportViewer)(CType(owner.OwnedForms.Single, RssPreview)).Source.RenderedLines
        End Using
    End Function

    ''' <summary>
    ''' Calls handle on the next form that opens while a modal loop runs, then stops looking.
    ''' </summary>
    Friend Sub OnNextForm(ByVal handle As Action(Of Form))
        Dim known = Application.OpenForms.Cast(Of Form).ToList
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim opened = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not known.Contains(f) AndAlso f.Visible)
                                   If opened Is Nothing Then Return
                                   timer.Dispose()
                                   handle(opened)
                               End Sub
        timer.Start()
    End Sub

    Friend Function Find(Of T As Control)(ByVal parent As Control, Optional ByVal text As String = Nothing) As T
        For Each child As Control In parent.Controls
            If TypeOf child Is T AndAlso (text Is Nothing OrElse child.Text = text) Then Return CType(child, T)
            Dim inner As T = Find(Of T)(child, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Friend Sub Click(ByVal parent As Control, ByVal text As String)
        Find(Of Button)(parent, text).PerformClick()
    End Sub

    Friend Function MessageText(ByVal messageBox As Form) As String
        Return CStr(messageBox.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(messageBox))
    End Function

    ''' <summary>
    ''' The text of the PDF the CUPS-PDF queue writes for what print sends, or Nothing when nothing
    ''' arrives in wait seconds.
    ''' </summary>
    Friend Function Printed(ByVal print As Action, Optional ByVal wait As Integer = 60) As String
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim start As Date = Date.Now
        print()
        For second As Integer = 1 To wait
            Threading.Thread.Sleep(1000)
            If Not IO.Directory.Exists(folder) Then Continue For
            Dim file As String = IO.Directory.GetFiles(folder).FirstOrDefault(Function(f) IO.File.GetLastWriteTime(f) >= start)
            If file Is Nothing Then Continue For
            Threading.Thread.Sleep(1000)
            Using pdftotext = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Return pdftotext.StandardOutput.ReadToEnd
            End Using
        Next
        Return Nothing
    End Function
End Module

Friend Module Lines
    ''' <summary>
    ''' A rendered line of a data band: the fields joined by tabs.
    ''' </summary>
    Friend Function Row(ParamArray ByVal fields As Object()) As String
        Return String.Join(vbTab, fields.Select(Function(f) Convert.ToString(f, Globalization.CultureInfo.InvariantCulture)))
    End Function

    ''' <summary>
    ''' The lines after the column header that starts with header.
    ''' </summary>
    Friend Function After(ByVal lines As List(Of String), ByVal header As String) As String()
        Return lines.SkipWhile(Function(l) Not l.StartsWith(header)).Skip(1).ToArray
    End Function
End Module
