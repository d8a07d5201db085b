' Defines the CATEGORY ribbon tab for Excel workbooks and holds the state its handlers read
' through Globals.Ribbons.Ribbon1. GetCategorySheetIndex captures the active workbook and sheet
' and finds the settings worksheet by name. It then picks the block in that sheet's row 1 that
' belongs to the active sheet's code name, or the first free block. ColumnRangeDeleted tests
' whether a stored range can still report its address. The Undo, Redo and Reapply buttons start
' disabled.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Tools
Imports Microsoft.Office
Imports Microsoft.Office.Core
Imports System.Drawing

Partial Public Class Ribbon1
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Filled from the application's active workbook and sheet on each call to
    ''' GetCategorySheetIndex.
    ''' </summary>
    Public ActvWorkbook As Microsoft.Office.Interop.Excel.Workbook
    Public ActvSheet As Microsoft.Office.Interop.Excel.Worksheet
    Public ActiveSheetIndex As Integer
    Public NewCatIndex As Integer
    Public SettingsSheet As Microsoft.Office.Interop.Excel.Worksheet
    Dim TaskPane As Microsoft.Office.Tools.CustomTaskPane
    Public RulesManager As New RulesManager_Frm
    Public DataRange As Microsoft.Office.Interop.Excel.Range
    ''' <summary>
    ''' GetCategorySheetIndex only ever sets this to True; nothing here sets it back.
    ''' </summary>
    Public SettingsSheetExists As Boolean
    Public ColumnRange As Microsoft.Office.Interop.Excel.Range
    Public SheetCodeName As String
    Public CustomName As String
    Public CustomValue As String
    Public LastSheetCodeName As String
    Public LastWorkbookName As String
    ''' <summary>
    ''' Column in the settings sheet's row 1 where the active sheet's block starts: 1, 12, 23 and so
    ''' on, 11 columns apart. It keeps its last value when no block is found.
    ''' </summary>
    Public CategorySheetIndex As Integer = 1
    Public SheetCodeNameInSettings As String
    Public CatColBackup As New Dictionary(Of String, String)
    Public CatColUndo As New Dictionary(Of String, String)
    Public CatColRedo As New Dictionary(Of String, String)
    Public ValidationDic As New Dictionary(Of String, String)

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first, so the ribbon controls exist before the
        ' component joins the container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' The ribbon factory must reach the base class before InitializeComponent uses Me.Factory
        ' to create the controls.
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Group2 = Me.Factory.CreateRibbonGroup()
        Me.Label1 = Me.Factory.CreateRibbonLabel()
        Me.Label2 = Me.Factory.CreateRibbonLabel()
        Me.ButtonGroup1 = Me.Factory.CreateRibbonButtonGroup()
        Me.Undo_Btn = Me.Factory.CreateRibbonButton()
        Me.Redo_Btn = Me.Factory.CreateRibbonButton()
        Me.Group1 = Me.Factory.CreateRibbonGroup()
        Me.DataRange_Btn = Me.Factory.CreateRibbonButton()
        Me.NewCategory_Btn = Me.Factory.CreateRibbonButton()
        Me.ManageRules_Btn = Me.Factory.CreateRibbonButton()
        Me.Group3 = Me.Factory.CreateRibbonGroup()
        Me.Reapply_Btn = Me.Factory.CreateRibbonButton()
        Me.Button1 = Me.Factory.CreateRibbonButton()
        Dim Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab = Me.Factory.CreateRibbonTab()
        Tab1.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.ButtonGroup1.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.Group3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Tab1.Groups.Add(Me.Group2)
        Tab1.Groups.Add(Me.Group1)
        Tab1.Groups.Add(Me.Group3)
        Tab1.Label = "CATEGORY"
        Tab1.Name = "Tab1"
        '
        'Group2
        '
        Me.Group2.Items.Add(Me.Label1)
        Me.Group2.Items.Add(Me.Label2)
        Me.Group2.Items.Add(Me.ButtonGroup1)
        Me.Group2.Name = "Group2"
        '
        'Label1
        '
        Me.Label1.Label = " "
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        Me.Label2.Label = " "
        Me.Label2.Name = "Label2"
        '
        'ButtonGroup1
        '
        Me.ButtonGroup1.Items.Add(Me.Undo_Btn)
        Me.ButtonGroup1.Items.Add(Me.Redo_Btn)
        Me.ButtonGroup1.Name = "ButtonGroup1"
        '
        'Undo_Btn
        '
        Me.Undo_Btn.Enabled = False
        Me.Undo_Btn.Image = My.Resources.Resources.icons8_undo_481
        Me.Undo_Btn.Label = " "
        Me.Undo_Btn.Name = "Undo_Btn"
        Me.Undo_Btn.ScreenTip = "Undo"
        Me.Undo_Btn.ShowImage = True
        Me.Undo_Btn.ShowLabel = False
        '
        'Redo_Btn
        '
        Me.Redo_Btn.Enabled = False
        Me.Redo_Btn.Image = My.Resources.Resources.icons8_redo_48
        Me.Redo_Btn.Label = " "
        Me.Redo_Btn.Name = "Redo_Btn"
        Me.Redo_Btn.ScreenTip = "Redo"
        Me.Redo_Btn.ShowImage = True
        Me.Redo_Btn.ShowLabel = False
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.DataRange_Btn)
        Me.Group1.Items.Add(Me.NewCategory_Btn)
        Me.Group1.Items.Add(Me.ManageRules_Btn)
        Me.Group1.Name = "Group1"
        '
        'DataRange_Btn
        '
        Me.DataRange_Btn.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.DataRange_Btn.Image = My.Resources.Resources.icons8_grid_view_30
        Me.DataRange_Btn.Label = "Data Range"
        Me.DataRange_Btn.Name = "DataRange_Btn"
        Me.DataRange_Btn.ShowImage = True
        '
        'NewCategory_Btn
        '
        Me.NewCategory_Btn.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.NewCategory_Btn.Image = My.Resources.Resources.icons8_table_48
        Me.NewCategory_Btn.Label = "New Category"
        Me.NewCategory_Btn.Name = "NewCategory_Btn"
        Me.NewCategory_Btn.ShowImage = True
        '
        'ManageRules_Btn
        '
        Me.ManageRules_Btn.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ManageRules_Btn.Image = My.Resources.Resources.icons8_administrative_tools_48
        Me.ManageRules_Btn.Label = "Manage Rules"
        Me.ManageRules_Btn.Name = "ManageRules_Btn"
        Me.ManageRules_Btn.ShowImage = True
        '
        'Group3
        '
        Me.Group3.Items.Add(Me.Reapply_Btn)
        Me.Group3.Name = "Group3"
        '
        'Reapply_Btn
        '
        Me.Reapply_Btn.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.Reapply_Btn.Enabled = False
        Me.Reapply_Btn.Image = My.Resources.Resources.icons8_refresh_60
        Me.Reapply_Btn.Label = "Reapply"
        Me.Reapply_Btn.Name = "Reapply_Btn"
        Me.Reapply_Btn.ShowImage = True
        '
        'Button1
        '
        Me.Button1.Label = "Button1"
        Me.Button1.Name = "Button1"
        '
        'Ribbon1
        '
        Me.Name = "Ribbon1"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Tab1)
        Tab1.ResumeLayout(False)
        Tab1.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.ButtonGroup1.ResumeLayout(False)
        Me.ButtonGroup1.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.Group3.ResumeLayout(False)
        Me.Group3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents NewCategory_Btn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ManageRules_Btn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents DataRange_Btn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group2 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Group3 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Reapply_Btn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Label1 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Label2 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents ButtonGroup1 As Microsoft.Office.Tools.Ribbon.RibbonButtonGroup
    Friend WithEvents Undo_Btn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Redo_Btn As Microsoft.Office.Tools.Ribbon.RibbonButton

    Private Sub Ribbon1_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

    End Sub

    Public Sub GetCategorySheetIndex()
        ' Errors are skipped rather than raised, so a failing step, such as reading the sheet
        ' index with no workbook open, leaves its field unchanged and execution goes on.
        On Error Resume Next
        Globals.Ribbons.Ribbon1.ActvWorkbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Globals.Ribbons.Ribbon1.ActvSheet = Globals.ThisAddIn.Application.ActiveSheet
        Globals.Ribbons.Ribbon1.ActiveSheetIndex = Globals.Ribbons.Ribbon1.ActvSheet.Index

        ' The code name, not the tab name, identifies the sheet in the settings, so renaming the
        ' tab in Excel does not lose its block.
        SheetCodeName = Globals.Ribbons.Ribbon1.ActvWorkbook.Sheets(Globals.Ribbons.Ribbon1.ActiveSheetIndex).CodeName

        ' A settings sheet of another workbook is not this one's.
        Globals.Ribbons.Ribbon1.SettingsSheet = Nothing
        For Each sht In Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets
            If sht.Name = "Category settings-do not delete" Then
                SettingsSheetExists = True
                Globals.Ribbons.Ribbon1.SettingsSheet = Globals.Ribbons.Ribbon1.ActvWorkbook.Worksheets("Category settings-do not delete")
                Exit For
            End If
        Next

        ' The first column of each block in row 1 is searched for the code name. On a match, that
        ' column becomes CategorySheetIndex and the jump skips the free-block search below.
        If Globals.Ribbons.Ribbon1.SettingsSheet IsNot Nothing Then
            ' Checks columns 1, 12, 23 … 991, which is 91 block starts; a match in the third block
            ' gives CategorySheetIndex = 23.
            For i As Integer = 1 To 1000 Step 11

                If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value = SheetCodeName Then

                    SheetCodeNameInSettings = Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value
                    CategorySheetIndex = i
                    GoTo 200
                End If

            Next
        End If

        ' No block holds this code name yet, so it is cleared to mark the sheet as new to the
        ' settings.
        SheetCodeNameInSettings = ""

        ' Takes the first block start whose row-1 cell is blank, since an empty cell compares
        ' equal to "" here. If all 91 are in use, CategorySheetIndex keeps its previous value.
        For i As Integer = 1 To 1000 Step 11
            If Globals.Ribbons.Ribbon1.SettingsSheet.Cells(1, i).Value = "" Then
                CategorySheetIndex = i
                Exit For
            End If
        Next

200:
    End Sub

    Public Function ColumnRangeDeleted(ColumnRange As Microsoft.Office.Interop.Excel.Range) As Boolean
        ' Errors are recorded in Err rather than raised, so the address read below can be tested
        ' afterwards.
        On Error Resume Next

        ' A missing range returns the default False.
        If IsNothing(ColumnRange) Then Exit Function

        Dim rangeAddress As String = ColumnRange.Address(ReferenceStyle:=XlReferenceStyle.xlA1)
        ' Only error number 424 from reading the address yields True; any other error, or none,
        ' leaves the result False.
        Select Case Err.Number
            Case 424
                ColumnRangeDeleted = True
        End Select

    End Function

End Class
