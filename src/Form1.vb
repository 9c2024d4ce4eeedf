' Turns an Excel list of aperture definitions into an extended Gerber header, then prepends that
' header to a chosen Gerber file. The two browse buttons store the Excel and Gerber paths and
' their folders in form fields. The convert button reads the four combo boxes and writes unit,
' format and thermal-macro lines to parameter_h.txt in the Excel file's folder. It then writes one
' %AD line per sheet row through Excel automation. The join button reads that header from disk, so
' convert must run before join.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices
Imports System.Text
Public Class Form1

    ''' <summary>
    ''' These four hold Gerber header fragments. They are rebuilt from the combo boxes on every
    ''' conversion.
    ''' </summary>
    Dim INCHMM As String
    Dim DECI_POSI As String
    Dim ZERO As String
    Dim POSI As String
    ''' <summary>
    ''' Set only by the browse buttons. Until then they are Nothing, which VB's string "=" treats as
    ''' equal to "", so the guards reject an unchosen file.
    ''' </summary>
    Dim D_file As String
    Dim G_file As String
    ''' <summary>
    ''' parameter_h.txt is written to, and later read from, Folder_Name_Dfile.
    ''' </summary>
    Dim Folder_Name_Dfile As String
    Dim Folder_Name_Gfile As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'コンボボックスの設定
        ComboBox1.Items.Add("MM")
        ComboBox1.Items.Add("INCH")
        ComboBox1.SelectedIndex = 0

        ComboBox2.Items.Add("0.001")
        ComboBox2.Items.Add("0.0001")
        ComboBox2.SelectedIndex = 0

        ComboBox3.Items.Add("リーディング０")
        ComboBox3.Items.Add("トレーディング０")
        ComboBox3.SelectedIndex = 0

        ComboBox4.Items.Add("絶対値")
        ComboBox4.Items.Add("相対値")
        ComboBox4.SelectedIndex = 0

    End Sub


    '参照ボタンを押した時の処理
    Private Sub D_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles D_btn.Click

        'ダイアログを指定して表示
        If (ofdDlist.ShowDialog() = DialogResult.OK) Then
            'ユーザーが選択したファイル名をテキストボックスに表示
            Dfilename.Text = ofdDlist.FileName
        End If
        ''ダイアログが閉じたらファイル名はテキストボックスに
        D_file = Dfilename.Text
        ' A cancelled dialog leaves the text box, and so D_file, at the earlier choice. The path
        ' is empty only if nothing was ever chosen.
        If D_file = "" Then
            MessageBox.Show("ファイルを選択してください！")
            Exit Sub
        End If

        ' Reached only with a non-empty path, so the folder always matches the last accepted file.
        Folder_Name_Dfile = Path.GetDirectoryName(D_file)

    End Sub

    '参照ボタンを押した時の処理
    Private Sub G_btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles G_btn.Click

        'ダイアログを指定して表示
        If (ofdGlist.ShowDialog() = DialogResult.OK) Then
            'ユーザーが選択したファイル名をテキストボックスに表示
            Gfilename.Text = ofdGlist.FileName
        End If
        ''ダイアログが閉じたらファイル名はテキストボックスに
        G_file = Gfilename.Text
        If G_file = "" Then
            MessageBox.Show("ファイルを選択してください！")
            Exit Sub
        End If

        ' Kept for symmetry with the D side; the join step uses G_file directly.
        Folder_Name_Gfile = Path.GetDirectoryName(G_file)

    End Sub

    Private Sub Conv_b_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Conv_b.Click

        'パラメータの設定
        If ComboBox1.SelectedIndex = 0 Then
            ' Gerber unit commands: MOMM sets millimetres and MOIN sets inches.
            INCHMM = "%MOMM*%"
        Else
            INCHMM = "%MOIN*%"
        End If

        If ComboBox2.SelectedIndex = 0 Then
            ' Per-axis coordinate format: X43 means 4 integer digits and 3 decimal digits, and X44
            ' means 4 and 4.
            DECI_POSI = "X43Y43"
        Else
            DECI_POSI = "X44Y44"
        End If

        If ComboBox3.SelectedIndex = 0 Then
            ' Gerber zero suppression: L omits leading zeros and T omits trailing zeros.
            ZERO = "L"
        Else
            ZERO = "T"
        End If

        If ComboBox4.SelectedIndex = 0 Then
            POSI = "A"
        Else
            POSI = "I"
        End If


        ' Both files are needed, even though only the Excel file is read here.
        If (D_file = "") Or (G_file = "") Then

            MessageBox.Show("Error! FileName Unknown!", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        Else
            Dim Maxcell_row, Maxcell_column As Integer

            'D-Listパラメータの設定
            Dim fileWriter As New System.IO.StreamWriter(Folder_Name_Dfile & "\parameter_h.txt", False, System.Text.Encoding.Default)

            ' With the default selections, the header begins with %MOMM*% and then %FSLAX43Y43*%.
            fileWriter.WriteLine(INCHMM) 'MM/INCH設定

            '小数点変換とゼロ省略パラメータ書き込み
            fileWriter.WriteLine("%FS" + ZERO + POSI + DECI_POSI + "*%")

            'サーマルパラメータの書き込み
            fileWriter.WriteLine("%AMTHERMAL*7,$1,$2,$3,$4,$5,$6*%")

            'ここから、Excelファイルの読み込み
            Dim objExcel As Excel.Application = Nothing
            Dim objBooks As Excel.Workbooks
            Dim objBook As Excel.Workbook
            Dim objSheets As Excel.Sheets
            Dim objSheet As Excel.Worksheet
            Dim objRange As Excel.Range
            ' Excel processes running before this one are not killed below.
            Dim procBefore As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcessesByName("excel")
            ' Any error inside the block closes the header file and quits Excel, then rethrows.
            Try
            'インスタンスを生成
            objExcel = CreateObject("Excel.Application")

            'ブック関連のオブジェクトを取得
            objBooks = objExcel.Workbooks

            'ブックを開く
            objBook = objBooks.Open(D_file)

            'シート関連のオブジェクトを取得
            objSheets = objExcel.Worksheets

            ' Only the first worksheet of the opened workbook is read.
            objSheet = objSheets.Item(1)

            'Excelを表示しない状態にする
            objExcel.Visible = False

            ' The last used cell bounds the loop, so every row down to it is visited.
            Maxcell_row = objSheets.Item(1).Cells.SpecialCells(XlCellType.xlCellTypeLastCell).Row
            Maxcell_column = objSheets.Item(1).Cells.SpecialCells(XlCellType.xlCellTypeLastCell).column

            objRange = objSheet.Cells

            Dim i As Integer
            Dim ApTypeCell, ApType, DcodeCell, Dcode, Param1, Param2,
            Param3, Param4, Param5, Param6 As String

            ' Every visited row must be valid. The first row whose column 1 is not C, R or T, or
            ' that lacks a needed field, jumps to ReadEnd. The lines written so far stay in the
            ' file and the format error is shown. A blank row or a title row therefore ends the
            ' run.
            For i = 1 To Maxcell_row
                'エクセルのシートから値を取得
                ApTypeCell = objRange(i, 1).value '1列目形状区分
                ' Column 1 is upper-cased so that "c", "r" and "t" match too. Column 2,
                ' upper-cased into Dcode, becomes the D-code written after %AD.
                ApType = UCase(ApTypeCell)           'アルファベット文字を大文字に統一
                ' Cell values are converted to String implicitly. An empty cell gives Nothing,
                ' which the "" checks below count as empty.
                DcodeCell = objRange(i, 2).value   '2列目Dコード
                Dcode = UCase(DcodeCell)           'アルファベット文字を大文字に統一
                Param1 = objRange(i, 3).value   '3列目
                Param2 = objRange(i, 4).value   '4列目
                Param3 = objRange(i, 5).value '5列目
                Param4 = objRange(i, 6).value '6列目
                Param5 = objRange(i, 7).value
                Param6 = objRange(i, 8).value

                If ApType = "C" Then                                     '1列目が「C」（円）の時の処理

                    If DcodeCell = "" Or Param1 = "" Then
                        GoTo ReadEnd
                    End If

                    ' A row ("c", "d10", "0.5") is written as %ADD10C,0.5*%.
                    fileWriter.Write("%AD" + Dcode + "C," + Param1 + "*%")

                ElseIf ApType = "R" Then                                    '1列目が「R」（四角）の時の処理

                    If DcodeCell = "" Or Param1 = "" Or Param2 = "" Then
                        GoTo ReadEnd
                    End If

                    ' A row ("R", "D11", "1.2", "0.8") is written as %ADD11R,1.2X0.8*%.
                    fileWriter.Write("%AD" + Dcode + "R," + Param1 + "X" + Param2 + "*%")

                ElseIf ApType = "T" Then                                    '1列目が「T」（サーマル）の時の処理

                    If DcodeCell = "" Or Param1 = "" Or Param2 = "" Or Param3 = "" Or Param4 = "" Or Param5 = "" Or Param6 = "" Then
                        GoTo ReadEnd
                    End If

                    ' Uses the THERMAL macro defined in the header. Columns 3 to 8 fill $1 to $6
                    ' of its primitive 7, in that order.
                    fileWriter.Write("%AD" + Dcode + "THERMAL," + Param1 + "X" + Param2 + "X" + Param3 + "X" + Param4 + "X" + Param5 + "X" + Param6 + "*%")

                Else

                    GoTo ReadEnd

                End If

                ' The line break is written only after a complete %AD statement, so each valid row
                ' yields exactly one line.
                fileWriter.WriteLine()

            Next
            Catch
                ' Close the header and quit Excel before the error goes on.
                fileWriter.Close()
                If objExcel IsNot Nothing Then objExcel.Quit()
                Throw
            End Try

            'パラメータファイルを閉じる
            fileWriter.Close()

            '後片付け（エクセルを確実に終わらせる）
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objRange)
            objRange = Nothing
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objSheet)
            objSheet = Nothing
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objSheets)
            objSheets = Nothing
            ' The workbook is closed before its COM object is released. Alerts are switched off so
            ' that Quit raises no save prompt.
            objBook.Close()
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objBook)
            objBook = Nothing
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objBooks)
            objBooks = Nothing
            objExcel.DisplayAlerts = False
            objExcel.Quit()
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objExcel)
            objExcel = Nothing
            ' Forces finalisation of any remaining runtime wrappers so that Excel can exit.
            System.GC.Collect()

            '後片付け（エクセルを確実に終わらせる）
            'ガーベージの確実開放（Exe実行後、一部のExcel-Processが残り、時間がたつと消える問題の解消のため、ここに追加）
            Dim procList As System.Diagnostics.Process()
            procList = System.Diagnostics.Process.GetProcessesByName("excel")
            Dim proc As System.Diagnostics.Process

            For Each proc In procList
                ' Only windowless Excel processes that were absent when conversion began are
                ' killed. Sessions the user already had open are spared.
                If proc.MainWindowTitle = "" And Not procBefore.Any(Function(p) p.Id = proc.Id) Then
                    proc.Kill()
                End If
            Next

            MessageBox.Show("OK！" & vbCrLf & "続いてパラメータファイルとガーバーファイルを結合して拡張ガーバーファイルにします。" & vbCrLf & "結合ボタンを押してください。", "パラメータファイル作成完了！")

            Exit Sub

' Same cleanup as the success path. The partly written header stays on disk.
ReadEnd:
            'パラメータファイルを閉じる
            fileWriter.Close()

            '後片付け（エクセルを確実に終わらせる）
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objRange)
            objRange = Nothing
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objSheet)
            objSheet = Nothing
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objSheets)
            objSheets = Nothing
            objBook.Close()
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objBook)
            objBook = Nothing
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objBooks)
            objBooks = Nothing
            objExcel.DisplayAlerts = False
            objExcel.Quit()
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(objExcel)
            objExcel = Nothing
            System.GC.Collect()

            '後片付け（エクセルを確実に終わらせる）
            'ガーベージの確実開放（Exe実行後、一部のExcel-Processが残り、時間がたつと消える問題の解消のため、ここに追加）
            Dim procList2 As System.Diagnostics.Process()
            procList2 = System.Diagnostics.Process.GetProcessesByName("excel")
            Dim proc2 As System.Diagnostics.Process

            For Each proc2 In procList2
                If proc2.MainWindowTitle = "" And Not procBefore.Any(Function(p) p.Id = proc2.Id) Then
                    proc2.Kill()
                End If
            Next

            MessageBox.Show("Excel File Format Error!", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)


            Exit Sub

        End If

    End Sub

    Private Sub Plus_b_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Plus_b.Click

        Dim cmd1 As String
        Dim cmd2 As String
        Dim cmd3 As String

        ' Both paths are needed to build the copy command.
        If (D_file = "") Or (G_file = "") Then

            MessageBox.Show("Error! FileName Unknown!", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        Else

            ' copy /b A + B C writes the header first and the Gerber data after it into a new
            ' file. For example, board.gbr becomes board.gbrx.
            cmd1 = """" & Folder_Name_Dfile & "\parameter_h.txt"" + "
            cmd2 = """" & G_file & """ "
            ' Each path is wrapped in quotes so that folders with spaces survive cmd parsing. /b
            ' copies in binary mode, so no end-of-file byte is added between the parts.
            cmd3 = """" & G_file & "x"""

            ' Shell waits for copy to finish. parameter_h.txt must already
            ' exist, so the conversion button has to run first.
            Shell("cmd.exe /c copy /b " & cmd1 & cmd2 & cmd3, vbHide, True)

            MessageBox.Show("OK！拡張ガーバーファイルは、元のファイル名の拡張子にXが足されて作成されます。", "変換完了！")

        End If

    End Sub

    Private Sub End_b_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles End_b.Click

        ' Closing the main form ends the application.
        Me.Close()

    End Sub

End Class
