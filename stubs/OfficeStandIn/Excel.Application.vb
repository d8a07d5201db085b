' STAND-IN for Excel's Application and Workbooks (Microsoft.Office.Interop.Excel). Excel cannot run
' here: this keeps its workbooks in memory, with only the members that the add-in and the host call.
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlReferenceStyle
        xlA1 = 1
        xlR1C1 = -4150
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum

    Public Class Application

        Public Event SheetActivate(Sh As Object)

        Private ReadOnly books As Workbooks
        Friend CurrentBook As Workbook

        Public Sub New()
            books = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return books
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return CurrentBook
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                If CurrentBook Is Nothing Then Return Nothing
                Return CurrentBook.ActiveSheet
            End Get
        End Property

        Friend Sub OnSheetActivate(sheet As Worksheet)
            RaiseEvent SheetActivate(sheet)
        End Sub

        ''' <summary>An A1 address, with or without a sheet or a book, read against the active sheet.</summary>
        Public Function Range(Cell1 As Object) As Global.Microsoft.Office.Interop.Excel.Range
            Return AddressParser.Resolve(Me, CStr(Cell1), TryCast(ActiveSheet, Worksheet))
        End Function

        ''' <summary>Type 8 asks for a range in a small modal dialog: Ok gives the Range, Cancel gives False.</summary>
        Public Function InputBox(Prompt As String, Optional Title As Object = Nothing, Optional [Default] As Object = Nothing,
                                 Optional Left As Object = Nothing, Optional Top As Object = Nothing, Optional HelpFile As Object = Nothing,
                                 Optional HelpContextID As Object = Nothing, Optional Type As Object = Nothing) As Object
            Dim text As String = ""
            If TypeOf [Default] Is Range Then
                text = DirectCast([Default], Range).Address
            ElseIf [Default] IsNot Nothing Then
                text = CStr([Default])
            End If
            Using dialog As New InputBoxForm(Me, Prompt, If(Title Is Nothing, "Microsoft Excel", CStr(Title)), text, Type IsNot Nothing AndAlso CInt(Type) = 8)
                If dialog.ShowDialog() <> DialogResult.OK Then Return False
                Return dialog.Result
            End Using
        End Function

        ''' <summary>Reads the cell that a reference 'path[book]sheet'!R1C1 names, from the open book or from its file.</summary>
        Public Function ExecuteExcel4Macro(String1 As String) As Object
            Dim m = Regex.Match(String1, "^'?(?<path>.*)\[(?<book>[^\]]+)\](?<sheet>.+?)'?!R(?<row>\d+)C(?<col>\d+)$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New ArgumentException("Not a reference: " & String1)
            Dim book = books.Find(m.Groups("book").Value)
            If book Is Nothing Then book = XlsxReader.Load(Me, IO.Path.Combine(Workbooks.LocalPath(m.Groups("path").Value), m.Groups("book").Value))
            Return book.Worksheets(m.Groups("sheet").Value).Cells(CInt(m.Groups("row").Value), CInt(m.Groups("col").Value)).Value
        End Function

    End Class

    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly app As Application
        Private ReadOnly books As New List(Of Workbook)

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>A book by its 1-based position or by its name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                If TypeOf Index Is String Then
                    Dim book = Find(CStr(Index))
                    If book Is Nothing Then Throw New ArgumentException("No open workbook " & CStr(Index))
                    Return book
                End If
                Return books(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return books.Count
            End Get
        End Property

        Friend Function Find(name As String) As Workbook
            Return books.FirstOrDefault(Function(b) String.Equals(b.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>A new book with one empty sheet, no path, made the active book.</summary>
        Public Function Add() As Workbook
            Dim n = 1
            While Find("Book" & n) IsNot Nothing
                n += 1
            End While
            Dim book As New Workbook(app, "Book" & n, "")
            book.Worksheets.Append("Sheet1")
            Return Opened(book)
        End Function

        ''' <summary>Reads an .xlsx file (a path with backslashes is taken as Excel would) and makes it the active book.</summary>
        Public Function Open(Filename As String) As Workbook
            Dim full = IO.Path.GetFullPath(LocalPath(Filename))
            Dim book = books.FirstOrDefault(Function(b) b.Path <> "" AndAlso IO.Path.Combine(b.Path, b.Name) = full)
            If book Is Nothing Then book = Opened(XlsxReader.Load(app, full))
            book.Activate()
            Return book
        End Function

        Private Function Opened(book As Workbook) As Workbook
            books.Add(book)
            book.Activate()
            Return book
        End Function

        Friend Shared Function LocalPath(path As String) As String
            Return path.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return books.ToList().GetEnumerator()
        End Function

    End Class

End Namespace
