Imports System.IO
Imports System.Reflection
Imports Xunit

'Drives Form1 as the program shows it: its controls by name, its dialogs as they open
Public Class Form1Tests

    'Clicks the button; a file dialog that opens gets path (Cancel when Nothing), and each
    'message box is closed. Returns the caption and message of each message box.
    Private Shared Function Click(ByVal f As Form, ByVal button As String, Optional ByVal path As String = Nothing) As List(Of String())
        ' Each entry is one message box as {caption, message}, in the order the boxes appeared
        ' during the click.
        Dim boxes As New List(Of String())
        ' A dialog counts as open only when the number of open forms has grown past this count
        ' taken before the click.
        Dim before As Integer = Application.OpenForms.Count
        ' Holds the form already handled, so a dialog that is still closing is not answered twice
        ' on a later tick.
        Dim answered As Form = Nothing
        ' A Windows Forms timer ticks on the UI thread, and a modal dialog keeps pumping messages,
        ' so the tick handler can answer the dialog that keeps PerformClick from returning.
        Using timer As New Timer With {.Interval = 100}
            'Under Xvfb the open dialog is the last of the open forms
            AddHandler timer.Tick, Sub()
                                       Dim d As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                       ' Returns without acting when no new form is open or when
                                       ' the last open form is the one already answered.
                                       If Application.OpenForms.Count = before OrElse d Is answered Then Exit Sub
                                       answered = d
                                       Dim buttons = Descendants(d).OfType(Of Button)()
                                       ' A form with no Open button is treated as a message box;
                                       ' its text comes from the non-public field msgbox_text by
                                       ' reflection, and GetValue throws if that field does not
                                       ' exist.
                                       If Not buttons.Any(Function(b) b.Text = "Open") Then
                                           Dim message As FieldInfo = d.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           boxes.Add({d.Text, message.GetValue(d)})
                                           d.Close()
                                       ElseIf path Is Nothing Then
                                           buttons.First(Function(b) b.Text = "Cancel").PerformClick()
                                       Else
                                           ' The file-name entry is taken to be the first ComboBox
                                           ' whose text is empty; the path typed there is what
                                           ' Open then selects.
                                           Descendants(d).OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = path
                                           buttons.First(Function(b) b.Text = "Open").PerformClick()
                                       End If
                                   End Sub
            timer.Start()
            ' Returns only when the button's handler has finished, so every dialog it shows must
            ' be answered by the timer first.
            CType(f.Controls(button), Button).PerformClick()
        End Using
        Return boxes
    End Function

    ''' <summary>
    ''' Depth first, each parent before its children, so buttons and combo boxes inside nested
    ''' containers are found too.
    ''' </summary>
    Private Shared Function Descendants(ByVal parent As Control) As List(Of Control)
        Dim found As New List(Of Control)
        For Each c As Control In parent.Controls
            found.Add(c)
            found.AddRange(Descendants(c))
        Next
        Return found
    End Function

    'A copy of the test file in a folder of its own, where parameter_h.txt is written
    Private Shared Function Copy(ByVal name As String) As String
        ' A random folder name keeps each test's parameter_h.txt apart from every other run.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        ' The name is relative, so the test file is read from the working directory.
        File.Copy(name, Path.Combine(folder, name))
        Return Path.Combine(folder, name)
    End Function

    Private Shared Function Header(ByVal dlist As String) As String()
        ' The header is expected beside the list file, in the same folder.
        Return File.ReadAllLines(Path.Combine(Path.GetDirectoryName(dlist), "parameter_h.txt"))
    End Function

    'Chooses both files, then runs 変換
    Private Shared Sub Convert(ByVal f As Form, ByVal dlist As String, ByVal gerber As String)
        Click(f, "D_btn", dlist)
        Click(f, "G_btn", gerber)
        'Mono has no COM: the cleanup's FinalReleaseComObject refuses the stand-in's objects,
        'after parameter_h.txt is closed
        Assert.Throws(Of ArgumentException)(Sub() Click(f, "Conv_b"))
    End Sub

    <Fact>
    Public Sub Start_ShowsDefaultChoices()
        Using f As New gerberconv.Form1
            f.Show()
            Assert.Equal("RS274DからRS274Xへの変換ツール", f.Text)
            Dim expected() As String = {"MM", "0.001", "リーディング０", "絶対値"}
            For i As Integer = 0 To 3
                Dim box As ComboBox = CType(f.Controls("ComboBox" & (i + 1)), ComboBox)
                ' Every choice box starts at index 0, and its text must match the expected default
                ' at the same position.
                Assert.Equal(0, box.SelectedIndex)
                Assert.Equal(expected(i), box.Text)
            Next
        End Using
    End Sub

    <Theory>
    <InlineData("D_btn", "Dfilename")>
    <InlineData("G_btn", "Gfilename")>
    Public Sub Browse_CancelWithoutFileWarns_ChoiceLandsInTextBox(ByVal button As String, ByVal textBox As String)
        Using f As New gerberconv.Form1
            f.Show()
            Dim boxes As List(Of String()) = Click(f, button)
            ' Cancelling with no file chosen shows exactly one box, and its message, at index 1,
            ' is the warning.
            Assert.Equal("ファイルを選択してください！", Assert.Single(boxes)(1))

            Dim chosen As String = Copy("dlist.xlsx")
            ' A chosen file shows no box at all and lands in the matching text box.
            Assert.Empty(Click(f, button, chosen))
            Assert.Equal(chosen, f.Controls(textBox).Text)
        End Using
    End Sub

    <Theory>
    <InlineData("Conv_b")>
    <InlineData("Plus_b")>
    Public Sub ConvertAndCombine_WithoutFiles_ShowError(ByVal button As String)
        Using f As New gerberconv.Form1
            f.Show()
            Dim boxes As List(Of String()) = Click(f, button)
            ' Exactly one box, with this caption and message, and no header is written at the path
            ' built from an empty file name.
            Assert.Equal({"エラー", "Error! FileName Unknown!"}, Assert.Single(boxes))
            Assert.False(File.Exists("\parameter_h.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub Convert_WritesHeaderWithOtherChoices()
        Using f As New gerberconv.Form1
            f.Show()
            For i As Integer = 1 To 4
                ' Index 1 in all four boxes turns the defaults' %MOMM*% and %FSLAX43Y43*% into
                ' %MOIN*% and %FSTIX44Y44*%.
                CType(f.Controls("ComboBox" & i), ComboBox).SelectedIndex = 1
            Next
            Dim dlist As String = Copy("dlist.xlsx")
            ' The list file also serves as the Gerber file, since only the header is checked.
            Convert(f, dlist, dlist)
            Assert.Equal({"%MOIN*%", "%FSTIX44Y44*%", "%AMTHERMAL*7,$1,$2,$3,$4,$5,$6*%",
                          "%ADD10C,0.5*%", "%ADD11R,1.2X0.6*%", "%ADD12THERMAL,0X0X1.8X1.2X0.3X45*%"}, Header(dlist))
        End Using
    End Sub

    'The second row, C without its D-code, or a blank row, ends the read
    <Theory>
    <InlineData("dlist_bad.xlsx")>
    <InlineData("dlist_blank.xlsx")>
    Public Sub Convert_StopsAtFirstBadRow(ByVal name As String)
        Using f As New gerberconv.Form1
            f.Show()
            Dim dlist As String = Copy(name)
            Convert(f, dlist, dlist)
            ' Only the aperture line before the bad or blank row is written.
            Assert.Equal({"%MOMM*%", "%FSLAX43Y43*%", "%AMTHERMAL*7,$1,$2,$3,$4,$5,$6*%", "%ADD10C,0.5*%"}, Header(dlist))
        End Using
    End Sub

    'The lines written before the failure reach the file, which is closed
    <Fact>
    Public Sub Convert_ListNoWorkbook_ClosesHeaderWritten()
        Using f As New gerberconv.Form1
            f.Show()
            Dim text As String = Copy("dlist.xlsx")
            ' Plain text replaces the workbook, so opening it as a list fails.
            File.WriteAllText(text, "C,D10,0.5")
            Click(f, "D_btn", text)
            Click(f, "G_btn", text)
            Assert.ThrowsAny(Of Exception)(Sub() Click(f, "Conv_b"))
            ' The three fixed header lines remain, and no aperture lines follow them.
            Assert.Equal({"%MOMM*%", "%FSLAX43Y43*%", "%AMTHERMAL*7,$1,$2,$3,$4,$5,$6*%"}, Header(text))
        End Using
    End Sub

    <Fact>
    Public Sub Combine_JoinsHeaderAndGerber()
        Using f As New gerberconv.Form1
            f.Show()
            Dim dlist As String = Copy("dlist.xlsx")
            Dim gerber As String = Path.Combine(Path.GetDirectoryName(dlist), "board.gbr")
            File.WriteAllLines(gerber, {"G01*", "X0Y0D02*", "M02*"})
            Convert(f, dlist, gerber)

            ' The combine step shows a single box captioned 変換完了！, and its output, the Gerber path
            ' with "x" appended, holds the header lines followed by the Gerber lines.
            Assert.Equal("変換完了！", Assert.Single(Click(f, "Plus_b"))(0))
            Assert.Equal(Header(dlist).Concat(File.ReadAllLines(gerber)), File.ReadAllLines(gerber & "x"))
        End Using
    End Sub

    <Fact>
    Public Sub End_ClosesWindow()
        ' No Using here, since the End button is expected to dispose the form itself.
        Dim f As New gerberconv.Form1
        f.Show()
        Click(f, "End_b")
        Assert.True(f.IsDisposed)
    End Sub

End Class
