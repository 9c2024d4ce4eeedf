' Stands in for Excel's automation server, which this machine lacks: the types of
' Microsoft.Office.Interop.Excel that Form1 calls, reading the workbook through ExcelDataReader.
Imports System.IO
Imports System.Runtime.InteropServices
Imports ExcelDataReader

<ProgId("Excel.Application")>
Public Class Application

    Public Visible As Boolean
    Public DisplayAlerts As Boolean
    Public ReadOnly Workbooks As New Workbooks

    'The sheets of the workbook opened last
    Public ReadOnly Property Worksheets As Sheets
        Get
            Return Workbooks.Last.Sheets
        End Get
    End Property

    Public Sub Quit()
    End Sub

End Class

Public Class Workbooks

    Friend Last As Workbook

    'Reads every sheet of an .xlsx or .xls file
    Public Function Open(ByVal Filename As String) As Workbook
        Dim book As New Workbook
        Using stream As FileStream = File.Open(Filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
            reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
            Do
                Dim rows As New List(Of Object())
                While reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    For c As Integer = 0 To reader.FieldCount - 1
                        values(c) = reader.GetValue(c)
                    Next
                    rows.Add(values)
                End While
                book.Sheets.List.Add(New Worksheet(rows))
            Loop While reader.NextResult()
        End Using
        Last = book
        Return book
    End Function

End Class

Public Class Workbook

    Friend ReadOnly Sheets As New Sheets

    Public Sub Close()
    End Sub

End Class

Public Class Sheets

    Friend ReadOnly List As New List(Of Worksheet)

    'Counted from 1
    Public Function Item(ByVal Index As Integer) As Worksheet
        Return List(Index - 1)
    End Function

End Class

Public Class Worksheet

    Public ReadOnly Cells As Range

    Friend Sub New(ByVal Rows As List(Of Object()))
        Cells = New Range(Rows, 1, 1)
    End Sub

End Class

Public Enum XlCellType
    xlCellTypeLastCell
End Enum

Public Class Range

    Private ReadOnly Rows As List(Of Object())
    Public ReadOnly Row As Integer
    Public ReadOnly Column As Integer

    Friend Sub New(ByVal Rows As List(Of Object()), ByVal Row As Integer, ByVal Column As Integer)
        Me.Rows = Rows
        Me.Row = Row
        Me.Column = Column
    End Sub

    'A cell, counted from 1 at this range's first cell
    Default Public ReadOnly Property Item(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
        Get
            Return New Range(Rows, Row + RowIndex - 1, Column + ColumnIndex - 1)
        End Get
    End Property

    'A Double for a number, a String for text, Nothing for an empty cell
    Public ReadOnly Property Value As Object
        Get
            If Row > Rows.Count OrElse Column > Rows(Row - 1).Length Then Return Nothing
            Return Rows(Row - 1)(Column - 1)
        End Get
    End Property

    'xlCellTypeLastCell: the sheet's last used row and column
    Public Function SpecialCells(ByVal Type As XlCellType) As Range
        Dim lastRow As Integer = 1
        Dim lastColumn As Integer = 1
        For r As Integer = 1 To Rows.Count
            For c As Integer = 1 To Rows(r - 1).Length
                If Rows(r - 1)(c - 1) IsNot Nothing Then
                    lastRow = r
                    lastColumn = Math.Max(lastColumn, c)
                End If
            Next
        Next
        Return New Range(Rows, lastRow, lastColumn)
    End Function

End Class
