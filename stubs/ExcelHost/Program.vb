' STAND-IN for Excel as the add-in's host: opens the workbooks named on the command line (or a new
' empty one), starts the add-in as Office would and shows the HostForm window in Excel's place.
Imports Excel = Microsoft.Office.Interop.Excel

Public Module Program

    <STAThread>
    Public Sub Main(args As String())
        Application.EnableVisualStyles()
        Dim app = OpenWorkbooks(args)
        Dim addIn = StartAddIn(app)
        Application.Run(New HostForm(app, addIn))
    End Sub

    ''' <summary>The files given, or one new empty workbook; the first file's first sheet is active.</summary>
    Public Function OpenWorkbooks(files As String()) As Excel.Application
        Dim app As New Excel.Application()
        For Each file In files
            app.Workbooks.Open(file)
        Next
        If app.Workbooks.Count = 0 Then app.Workbooks.Add()
        app.Workbooks(1).Activate()
        app.Workbooks(1).Worksheets(1).Activate()
        Return app
    End Function

    ''' <summary>What Office does when it loads the add-in: ThisAddIn's start fills Globals, builds
    ''' the ribbon and raises Startup.</summary>
    Public Function StartAddIn(app As Excel.Application) As CATEGORY.ThisAddIn
        Dim addIn As New CATEGORY.ThisAddIn(New Microsoft.Office.Tools.Excel.ApplicationFactory(), app)
        addIn.Start()
        Return addIn
    End Function

End Module
