' Holds the designer-declared controls and public state of a Windows form that manages rules: a
' rules grid, buttons to edit, delete and reorder, category insert inputs, and overall and
' per-rule progress bars. The constructor calls InitializeComponent, which must build these
' controls before any handler touches them, and Dispose releases the designer component container.
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RulesManager_Frm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declared with Handles receive these controls' events.
    ''' </summary>
    Friend WithEvents EditRule_Btn As Button
    Friend WithEvents DeleteRule_Btn As Button
    Friend WithEvents RuleUp_Btn As Button
    Friend WithEvents RuleDown_Btn As Button
    Friend WithEvents Button__Pnl As Panel
    Friend WithEvents Grid_Pnl As Panel
    Friend WithEvents RulesGrid_Dgv As DataGridView
    Friend WithEvents Label2 As Label
    Friend WithEvents CategoryInsertOptions_Cbx As ComboBox
    Friend WithEvents ColumnsList_Cbx As ComboBox
    Friend WithEvents CategoryName_Txt As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents CategoryLocation_Txt As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents CategoryColInsert_Pnl As Panel
    Friend WithEvents Delete_Btn As Button
    Friend WithEvents Rule_Name As DataGridViewTextBoxColumn
    Friend WithEvents Rule_Type As DataGridViewTextBoxColumn
    Friend WithEvents Status As DataGridViewTextBoxColumn
    Friend WithEvents Edit_Delete As DataGridViewCheckBoxColumn
    Friend WithEvents RuleProgress_Prb As ProgressBar
    Friend WithEvents Progress_Pnl As Panel
    Friend WithEvents RuleProgress_Lbl As Label
    Friend WithEvents OverallProgress_Lbl As Label
    Friend WithEvents OverallProgress_Prb As ProgressBar

    ''' <summary>
    ''' These public fields start at zero and are read or set by other code through the form
    ''' instance.
    ''' </summary>
    Public RuleIndex As Integer
    Public CategoryCol As Long
    Public OverallProgress As Long

    'VALIDATION//////////////////////////////////////////////////////////////////
    Public ValidationDic As New Dictionary(Of String, String)
    '////////////////////////////////////////////////////////////////////////////

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Form disposal run even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so the container is left
            ' alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
