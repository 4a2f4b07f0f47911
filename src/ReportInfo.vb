''' <summary>
''' Generic base for report descriptors, each tied to a business binding source type that it creates
''' on construction as the report's data. Subclasses set the properties and implement
''' InitialiseReport and GetReportParams, while PrepareReport does the shared work. PrepareReport
''' builds an optional master report and loads the template from the development folder in design
''' mode, or otherwise from an embedded resource with a file fallback. It places the template in a
''' slot and wires the parameter handler. Unless only the slot is wanted, it then registers the data
''' and slots of itself, the master and every sub-report in a new manager, and prepares or renders
''' the result.
''' </summary>
Public MustInherit Class ReportInfo(Of TSource As {MicroFour.StrataFrame.Business.BusinessBindingSource, New})
    Implements IReportInfo

    Protected Sub New()

    End Sub
#Region "IReportableInfo specific items"
    ''' <summary>
    ''' The New constraint on TSource lets the field create its own empty binding source before the
    ''' constructor body runs, so DataSource and DataSourceObj are never Nothing.
    ''' </summary>
    Private _dataSource As New TSource
    Private _masterInfo As IReportInfo
    Private _ReportSlot As PerpetuumSoft.Reporting.Components.ReportSlot
    Private _mstrReportName As String = ""
    Private _mstrReportTitle As String = ""
    Private _ReportTitleSuffix As String = ""
    ''' <summary>
    ''' Assigning SourceFileName also recomputes _sourceFilePath, so the two stay in step.
    ''' </summary>
    Private _sourceFileName As String = ""
    Private _masterPageHeader As String = ""
    Private _showContentButton As Boolean = False
    Private _reportDataSourceName As String = ""
    Private _hasReportMaster As Boolean = False
    ''' <summary>
    ''' Both default to True; PrepareReport copies them onto the master it creates.
    ''' </summary>
    Private _showPeriodOnMaster As Boolean = True
    Private _showFilterOnMaster As Boolean = True

    Private _sourceFilePath As String = ""
    Private _accountCode As String = ""
    Private _accountDescription As String = ""
    Private _taxCode As String = ""
    Private _reportCaption As String = ""
    Private _treeRootText As String = ""

    Private _exceptionMode As PerpetuumSoft.Reporting.Rendering.ExceptionMode
    Private _PageOrientation As PerpetuumSoft.Reporting.DOM.PageOrientation
    ''' <summary>
    ''' Sub-reports are initialised and registered in every full (not slot-only) PrepareReport run.
    ''' </summary>
    Private _subReports As New Collections.ObjectModel.Collection(Of IReportInfo)

    Public Sub AddSubReport(ByVal report As IReportInfo)
        _subReports.Add(report)
    End Sub

    Public ReadOnly Property SubReports As Collections.ObjectModel.Collection(Of IReportInfo)
        Get
            Return _subReports
        End Get
    End Property
    ''' <summary>
    ''' Typed view of the same instance that DataSourceObj returns untyped.
    ''' </summary>
    Public ReadOnly Property DataSource() As TSource
        Get
            Return _dataSource
        End Get
    End Property
    Public Property ShowPeriodOnMaster As Boolean Implements IReportInfo.ShowPeriodOnMaster
        Get
            Return _showPeriodOnMaster
        End Get
        Set(ByVal value As Boolean)
            _showPeriodOnMaster = value
        End Set
    End Property
    Public Property ShowFilterOnMaster As Boolean Implements IReportInfo.ShowFilterOnMaster
        Get
            Return _showFilterOnMaster
        End Get
        Set(ByVal value As Boolean)
            _showFilterOnMaster = value
        End Set
    End Property
    Public Property ShowContentButton As Boolean Implements IReportInfo.ShowContentButton
        Get
            Return _showContentButton
        End Get
        Set(ByVal value As Boolean)
            _showContentButton = value
        End Set
    End Property
    Public ReadOnly Property DataSourceObj() As Object Implements IReportInfo.DataSourceObj
        Get
            Return _dataSource
        End Get
    End Property
    Public Property PageOrientation() As PerpetuumSoft.Reporting.DOM.PageOrientation Implements IReportInfo.PageOrientation
        Get
            Return _PageOrientation
        End Get
        Set(ByVal value As PerpetuumSoft.Reporting.DOM.PageOrientation)
            _PageOrientation = value
        End Set
    End Property

    Public Property TreeRootText() As String Implements IReportInfo.TreeRootText
        Get
            Return _treeRootText
        End Get
        Set(ByVal value As String)
            _treeRootText = value
        End Set
    End Property


#End Region

#Region "IReportInfo Members"
    Public Property ReportName() As String Implements IReportInfo.ReportName
        Get
            Return _mstrReportName
        End Get
        Set(ByVal value As String)
            _mstrReportName = value
        End Set
    End Property

    Public Property MasterPageHeader() As String Implements IReportInfo.MasterPageHeader
        Get
            Return _masterPageHeader
        End Get
        Set(ByVal value As String)
            _masterPageHeader = value
        End Set
    End Property
    Public Property ReportTitle() As String Implements IReportInfo.ReportTitle
        Get
            Return _mstrReportTitle
        End Get
        Set(ByVal value As String)
            _mstrReportTitle = value
        End Set
    End Property
    Public Property ReportTitleSuffix() As String Implements IReportInfo.ReportTitleSuffix
        Get
            Return _ReportTitleSuffix
        End Get
        Set(ByVal value As String)
            _ReportTitleSuffix = value
        End Set
    End Property
    Public Property ReportDataSourceName() As String Implements IReportInfo.ReportDataSourceName
        Get
            Return _reportDataSourceName
        End Get
        Set(ByVal value As String)
            _reportDataSourceName = value
        End Set
    End Property

    Public Property SourceFileName() As String Implements IReportInfo.SourceFileName
        Get
            Return _sourceFileName
        End Get
        Set(ByVal value As String)
            _sourceFileName = value
            ' A name such as Tax.xml becomes that name joined to AppSettings.ReportsDevFolder; an
            ' empty name clears the path instead of yielding the bare folder.
            If _sourceFileName.Length > 0 Then
                _sourceFilePath = IO.Path.Combine(FenlaBex.Base.AppSettings.ReportsDevFolder, _sourceFileName)
            Else
                _sourceFilePath = ""
            End If
        End Set
    End Property

    Public Property ExceptionMode() As PerpetuumSoft.Reporting.Rendering.ExceptionMode Implements IReportInfo.ExceptionMode
        Get
            Return _exceptionMode
        End Get
        Set(ByVal value As PerpetuumSoft.Reporting.Rendering.ExceptionMode)
            _exceptionMode = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, because it is derived from SourceFileName.
    ''' </summary>
    Public ReadOnly Property SourceFilePath() As String Implements IReportInfo.SourceFilePath
        Get
            Return _sourceFilePath
        End Get
    End Property

    Public Property HasMaster() As Boolean Implements IReportInfo.HasMaster
        Get
            Return _hasReportMaster
        End Get
        Set(ByVal value As Boolean)
            _hasReportMaster = value
        End Set
    End Property

    Public Property ReportSlot() As PerpetuumSoft.Reporting.Components.ReportSlot Implements IReportInfo.ReportSlot
        Get
            Return _ReportSlot
        End Get
        Set(ByVal value As PerpetuumSoft.Reporting.Components.ReportSlot)
            _ReportSlot = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True on success; otherwise it throws. reportSlotOnly stops after the slot is built
    ''' and wired, which is how a master or a sub-report is set up before an outer report registers
    ''' its slot. parameterDelegate is not read.
    ''' </summary>
    Public Function PrepareReport(Optional ByVal designMode As Boolean = False, Optional ByVal reportSlotOnly As Boolean = False, Optional ByVal parameterDelegate As System.Delegate = Nothing) As Boolean
        Try
            Dim report As PerpetuumSoft.Reporting.DOM.Document
            Dim masterInfo As IReportInfo = Nothing
            Dim fileReportSlot As PerpetuumSoft.Reporting.Components.FileReportSlot
            Dim xmlStream As IO.StringReader
            ' A new master is built on every call, carrying this report's orientation, header and
            ' master flags. Its slot-only initialisation must leave master.ReportSlot set, because
            ' the steps below read its name, document and slot.
            If HasMaster Then
                masterInfo = New Reports.MasterInfo
                masterInfo.PageOrientation = PageOrientation
                masterInfo.MasterPageHeader = MasterPageHeader
                masterInfo.ShowPeriodOnMaster = ShowPeriodOnMaster
                masterInfo.ShowFilterOnMaster = ShowFilterOnMaster
                masterInfo.InitialiseReport(False, True)
            End If

            If designMode Then
                ' In design mode a file slot points at the development-folder template, so the
                ' designer edits that file rather than the embedded copy.
                fileReportSlot = New PerpetuumSoft.Reporting.Components.FileReportSlot
                fileReportSlot.FilePath = SourceFilePath
                report = fileReportSlot.LoadReport
                ' Naming the master here links this template to the master layout.
                If HasMaster Then report.MasterReport = masterInfo.ReportName
                Me.ReportSlot = fileReportSlot
            Else
                Dim xml As String = ""
                If designMode Then
                    xml = New IO.StreamReader(Me.SourceFilePath).ReadToEnd
                    xmlStream = New IO.StringReader(xml)
                Else
                    ' The template comes from this assembly's resources first; when the resource
                    ' lookup returns Nothing, the file of the same name in the development folder
                    ' is read instead.
                    Dim xmlCnt As String = FenlaBex.Base.Common.GetResourceContent(SourceFileName, Reflection.Assembly.GetExecutingAssembly)
                    If Not xmlCnt Is Nothing Then
                        xmlStream = New IO.StringReader(xmlCnt)
                    Else
                        xml = IO.File.ReadAllText(Me.SourceFilePath)
                        xmlStream = New IO.StringReader(xml)
                    End If
                End If

                report = CType(PerpetuumSoft.Framework.Serialization.XSerializationManager.Read(xmlStream), PerpetuumSoft.Reporting.DOM.Document)
                If HasMaster Then
                    report.MasterReport = masterInfo.ReportName
                    ' The master document's title becomes this report's title unless TreeRootText
                    ' is set. SaveReport then stores the retitled document back into the master's
                    ' slot.
                    If TreeRootText.Length = 0 Then
                        masterInfo.ReportSlot.Document.Title = report.Title
                    Else
                        masterInfo.ReportSlot.Document.Title = TreeRootText
                    End If
                    masterInfo.ReportSlot.SaveReport(masterInfo.ReportSlot.Document)

                End If
                ' The inline slot gets the document and stores it with SaveReport, keeping the
                ' slot's saved template equal to the document in memory.
                Me.ReportSlot = New PerpetuumSoft.Reporting.Components.InlineReportSlot
                Me.ReportSlot.Document = report

                Me.ReportSlot.SaveReport(report)
            End If

            ' The slot is named from ReportName, and each new slot gets the subclass's
            ' GetReportParams as its parameter handler.
            ReportSlot.ReportName = ReportName
            AddHandler ReportSlot.GetReportParameter, AddressOf GetReportParams

            If reportSlotOnly Then
                Return True
            Else

                ' The manager binds this report's data under ReportDataSourceName next to its
                ' slot; masters and sub-reports are added to the same manager below.
                Dim repManager As New PerpetuumSoft.Reporting.Components.ReportManager
                repManager.DataSources.Add(ReportDataSourceName, DataSource)
                repManager.Reports.Add(ReportSlot)

                If HasMaster Then
                    ' With a master, the suffix goes into the master's title and report.Title
                    ' stays as loaded; without one, the document title itself gets the suffix. For
                    ' example, "Tax Detail" with suffix " - Q1" gives "Tax Detail - Q1".
                    masterInfo.ReportTitle = report.Title & ReportTitleSuffix
                    repManager.DataSources.Add(masterInfo.ReportDataSourceName, masterInfo.DataSourceObj)
                    repManager.Reports.Add(masterInfo.ReportSlot)


                Else
                    report.Title = report.Title & ReportTitleSuffix
                End If

                If SubReports.Count > 0 Then
                    For Each subReport As IReportInfo In SubReports
                        ' Each sub-report is initialised slot-only and its data and slot join this
                        ' manager.
                        subReport.InitialiseReport(False, True)
                        repManager.DataSources.Add(subReport.ReportDataSourceName, subReport.DataSourceObj)
                        repManager.Reports.Add(subReport.ReportSlot)
                    Next
                End If
                ReportSlot.ExceptionMode = Me.ExceptionMode
                ' ReportTitle becomes the unsuffixed title when there is a master and the suffixed
                ' one otherwise; RunReport uses it in the preview caption.
                ReportTitle = report.Title

                ' Design mode only prepares the slot, while other modes render the full document.
                If designMode Then
                    ReportSlot.Prepare()
                Else
                    ReportSlot.RenderDocument()
                End If
                Return True
            End If

        Catch ex As Exception
            ' The exception is re-thrown unchanged, keeping its original stack trace for the
            ' caller.
            Throw
        End Try

    End Function

#End Region


#Region "IReportInfo Specific functions"
    ''' <summary>
    ''' RunReport treats False as nothing to show. PrepareReport calls this on masters and
    ''' sub-reports with fileSlotOnly True and then relies on their ReportSlot being set.
    ''' </summary>
    Public MustOverride Function InitialiseReport(Optional ByVal designMode As Boolean = False, Optional ByVal fileSlotOnly As Boolean = False) As Boolean Implements IReportInfo.InitialiseReport
    ''' <summary>
    ''' Matches the slot's GetReportParameter event, to which PrepareReport attaches it.
    ''' </summary>
    Public MustOverride Sub GetReportParams(ByVal sender As Object, ByVal e As PerpetuumSoft.Reporting.Components.GetReportParameterEventArgs)

#End Region
End Class
