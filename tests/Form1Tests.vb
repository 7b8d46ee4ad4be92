Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Xunit

''' <summary>
''' Each test shows the real Form1 on a UI thread of its own, presses its real buttons and fills its
''' real boxes. Mono's file dialogs and message boxes are its own forms, answered by a timer.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' xUnit creates a fresh class instance for each test, so every test gets its own GUID-named
    ''' temp folder for its CSV and BMP files. WithForm creates that folder and deletes it
    ''' recursively afterwards.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "psadisp4-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Runs body on a new STA thread, because WinForms forms and the modal file dialogs need a
    ''' single-threaded apartment. The form is created, shown and disposed on that thread. An
    ''' exception from body is kept in failure and rethrown on the test thread only after the folder
    ''' has been deleted, so cleanup happens whether or not the test failed.
    ''' </summary>
    Private Sub WithForm(body As Action(Of Form))
        Directory.CreateDirectory(dir)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Dim f As New PSA_Disp4.Form1()
                                Try
                                    f.Show()
                                    ' Processes the pending show and layout messages before body
                                    ' reads control locations or clicks buttons.
                                    Application.DoEvents()
                                    body(f)
                                Catch ex As Exception
                                    failure = ex
                                Finally
                                    f.Dispose()
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        Directory.Delete(dir, True)
        ' ExceptionDispatchInfo rethrows the UI thread's own exception with its original stack
        ' trace, so xUnit reports the real assertion message.
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' Finds a control on the form by its designer name, such as Button5. Controls(key) gives
    ''' Nothing for an unknown name, and the caller then fails when it uses the result.
    ''' </summary>
    Private Shared Function Btn(f As Form, n As Integer) As Button
        Return CType(f.Controls("Button" & n), Button)
    End Function

    Private Shared Function Box(f As Form, i As Integer) As TextBox
        Return CType(f.Controls("TextBox" & i), TextBox)
    End Function

    ''' <summary>
    ''' Reads a private instance field of Form1 through reflection, because the form does not expose
    ''' the table or the row count. An unknown field name makes GetValue fail on Nothing.
    ''' </summary>
    Private Shared Function Field(f As Form, name As String) As Object
        Return GetType(PSA_Disp4.Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>
    ''' Dat is a two-dimensional Double array whose rows are counted from 1 and whose columns 1 to 3
    ''' hold year, month and value. For example, Dat(f, 1, 3) is the value in the first row.
    ''' </summary>
    Private Shared Function Dat(f As Form, row As Integer, col As Integer) As Double
        Return CType(Field(f, "Dat"), Double(,))(row, col)
    End Function

    Private Shared Function DMax(f As Form) As Integer
        Return CInt(Field(f, "DMax"))
    End Function

    ''' <summary>Clicks button n; the dialog it opens gets fileName typed and accepted, or is cancelled for Nothing. Returns the dialog's title.</summary>
    Private Shared Function ClickAnswering(f As Form, n As Integer, fileName As String) As String
        ' Stays Nothing if no second form became visible while the button's click was running.
        Dim title As String = Nothing
        ' A WinForms timer ticks through this thread's message loop, which keeps pumping while the
        ' modal dialog opened by PerformClick is shown. That lets the handler answer the dialog
        ' before PerformClick returns. It polls every 100 ms.
        Dim tm As New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                ' Takes the first visible open form other than the main one as the
                                ' dialog. The timer is stopped before answering, so a later tick
                                ' cannot act on another form.
                                For Each d As Form In Application.OpenForms
                                    If d IsNot f AndAlso d.Visible Then
                                        tm.Stop()
                                        title = d.Text
                                        If fileName Is Nothing Then
                                            CType(d.CancelButton, Button).PerformClick()
                                        Else
                                            ' Relies on the dialog's focused control being the box
                                            ' that takes the file name. The AcceptButton then
                                            ' confirms it.
                                            d.ActiveControl.Text = fileName
                                            CType(d.AcceptButton, Button).PerformClick()
                                        End If
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Btn(f, n).PerformClick()
        ' Disposing also stops the timer when no dialog appeared.
        tm.Dispose()
        Return title
    End Function

    ''' <summary>
    ''' Box i is TextBox i, so values fill TextBox0 upward in order. With three boxes per row, six
    ''' values make two rows: year, month and value for row 1, then for row 2.
    ''' </summary>
    Private Shared Sub Fill(f As Form, ParamArray values() As String)
        For i As Integer = 0 To values.Length - 1
            Box(f, i).Text = values(i)
        Next
    End Sub

    ''' <summary>
    ''' Each of the nine buttons must be enabled exactly when its number is listed. An extra enabled
    ''' button fails just like a missing one, with its name as the message.
    ''' </summary>
    Private Shared Sub AssertEnabled(f As Form, ParamArray enabled() As Integer)
        For n As Integer = 1 To 9
            Assert.True(Btn(f, n).Enabled = enabled.Contains(n), "Button" & n)
        Next
    End Sub

    ''' <summary>
    ''' Calls a protected On... method of Control through reflection. This raises the event as a
    ''' user click or key press would, without the box needing real focus.
    ''' </summary>
    Private Shared Sub Raise(c As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    ''' <summary>
    ''' Overwrites in.csv with the given lines, then loads it by clicking Button2 and answering its
    ''' dialog with that path.
    ''' </summary>
    Private Sub Load(f As Form, ParamArray lines() As String)
        Dim p As String = Path.Combine(dir, "in.csv")
        File.WriteAllLines(p, lines)
        ClickAnswering(f, 2, p)
    End Sub

    ''' <summary>
    ''' Reads a pixel from the chart currently in PictureBox1. This fails when no chart is shown,
    ''' because Image is then Nothing.
    ''' </summary>
    Private Shared Function Pixel(f As Form, x As Integer, y As Integer) As Color
        Return CType(CType(f.Controls("PictureBox1"), PictureBox).Image, Bitmap).GetPixel(x, y)
    End Function

    ''' <summary>
    ''' Scans the rectangle including both edges, so it covers (w+1) by (h+1) pixels. A red channel
    ''' below 100 counts as dark: black text is dark, but the red grid lines (R 255) and the gray
    ''' line (R 128) are not.
    ''' </summary>
    Private Shared Function Dark(f As Form, x As Integer, y As Integer, w As Integer, h As Integer) As Boolean
        For i As Integer = x To x + w
            For j As Integer = y To y + h
                If Pixel(f, i, j).R < 100 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub StartShowsFormWithBoxesAndFirstButtons()
        WithForm(Sub(f)
                     ' Checks that the title label shows its text, that the boxes are laid out
                     ' from TextBox7 at (75, 92) to TextBox149 at (145, 656), and that only
                     ' Buttons 1, 2 and 8 start enabled.
                     Assert.Equal("前立腺がんＰＳＡ推移グラフ表示プログラム　　Win10･11対応", f.Controls("Label1").Text)
                     Assert.Equal(New Point(75, 92), Box(f, 7).Location)
                     Assert.Equal(New Point(145, 656), Box(f, 149).Location)
                     AssertEnabled(f, 1, 2, 8)
                 End Sub)
    End Sub

    <Fact>
    Public Sub EntryClearsThenFinishTakesRowsIn()
        WithForm(Sub(f)
                     ' Button1 empties the boxes and focuses TextBox0. After Fill, Button9 reads
                     ' two rows into Dat, and DMax becomes 2 because TextBox6 is empty.
                     Box(f, 3).Text = "old"
                     Box(f, 120).Text = "2019"
                     Btn(f, 1).PerformClick()
                     Assert.Equal("", Box(f, 3).Text)
                     Assert.Equal("", Box(f, 120).Text)
                     Assert.Same(Box(f, 0), f.ActiveControl)
                     AssertEnabled(f, 1, 8, 9)
                     Fill(f, "2020", "11", "12.5", "2021", "2", "0.5")
                     Btn(f, 9).PerformClick()
                     Assert.Equal(2, DMax(f))
                     Assert.Equal({2020.0, 11, 12.5, 2021, 2, 0.5}, {Dat(f, 1, 1), Dat(f, 1, 2), Dat(f, 1, 3), Dat(f, 2, 1), Dat(f, 2, 2), Dat(f, 2, 3)})
                     AssertEnabled(f, 2, 3, 4, 5, 8, 9)
                 End Sub)
    End Sub

    <Fact>
    Public Sub EmptyFirstBoxLeavesTableEmpty()
        WithForm(Sub(f)
                     Btn(f, 1).PerformClick()
                     ' Even with a complete second row, an empty TextBox0 gives no rows, so
                     ' counting stops at the first empty year box.
                     Fill(f, "", "", "", "2021", "5", "1.2")
                     Btn(f, 9).PerformClick()
                     Assert.Equal(0, DMax(f))
                 End Sub)
    End Sub

    <Fact>
    Public Sub TypedValueReachesItsCellAtOnce()
        WithForm(Sub(f)
                     ' A typed value reaches its cell without any button press. TextBox7 maps to
                     ' row 7 \ 3 + 1 = 3 and column 7 Mod 3 + 1 = 2.
                     Box(f, 7).Text = "8"
                     Assert.Equal(8.0, Dat(f, 3, 2))
                 End Sub)
    End Sub

    <Fact>
    Public Sub LoadFillsTableAndBoxesAndCancelLoadsNothing()
        WithForm(Sub(f)
                     ' The blank line and the two-field line are skipped, so the three full lines
                     ' become rows 1 to 3. TextBox5 is then row 2's value ("0.5"), and Dat(3, 2)
                     ' is the last line's month 8. A cancelled second load still leaves the boxes
                     ' and the table empty.
                     Load(f, "2020,11,12.5", "", "2021,2,0.5", "2021,5", "2021,8,3")
                     Assert.Equal(3, DMax(f))
                     Assert.Equal("0.5", Box(f, 5).Text)
                     Assert.Equal(8.0, Dat(f, 3, 2))
                     AssertEnabled(f, 2, 3, 5, 8, 9)
                     ClickAnswering(f, 2, Nothing)
                     Assert.Equal("", Box(f, 0).Text)
                     Assert.Equal(0.0, Dat(f, 1, 1))
                 End Sub)
    End Sub

    <Fact>
    Public Sub AddOrCorrectTakesChangedRowsIn()
        WithForm(Sub(f)
                     Load(f, "2020,11,12.5", "2021,2,0.5")
                     ' Button3 opens the loaded rows for editing. The test corrects row 1's value
                     ' through TextBox2 and adds row 3 in TextBox6 to TextBox8, and Button9 takes
                     ' in both changes.
                     Btn(f, 3).PerformClick()
                     AssertEnabled(f, 3, 8, 9)
                     Box(f, 2).Text = "9.5"
                     Box(f, 6).Text = "2021"
                     Box(f, 7).Text = "8"
                     Box(f, 8).Text = "3"
                     Btn(f, 9).PerformClick()
                     Assert.Equal(3, DMax(f))
                     Assert.Equal(9.5, Dat(f, 1, 3))
                     Assert.Equal(3.0, Dat(f, 3, 3))
                 End Sub)
    End Sub

    <Fact>
    Public Sub SaveWritesRowsInUtf8ThatLoadReadsBack()
        WithForm(Sub(f)
                     Dim saved As String = Path.Combine(dir, "out.csv")
                     Btn(f, 1).PerformClick()
                     Fill(f, "2020", "11", "12.5", "2021", "2", "0.5")
                     Btn(f, 9).PerformClick()
                     ClickAnswering(f, 4, saved)
                     ' The save writes one comma-joined line per row, and the file starts with the
                     ' UTF-8 byte order mark EF BB BF. Reloading it restores the exact box texts
                     ' and leaves TextBox6 empty.
                     Assert.Equal({"2020,11,12.5", "2021,2,0.5"}, File.ReadAllLines(saved))
                     Assert.Equal({&HEF, &HBB, &HBF}, File.ReadAllBytes(saved).Take(3).Select(Function(b) CInt(b)))
                     AssertEnabled(f, 1, 2, 3, 4, 5, 8)
                     ClickAnswering(f, 2, saved)
                     Assert.Equal(2, DMax(f))
                     Assert.Equal({"2020", "11", "12.5", "2021", "2", "0.5", ""}, Enumerable.Range(0, 7).Select(Function(i) Box(f, i).Text))
                     ' All 150 boxes full: finish stops at the last box and save writes all 50 rows.
                     Dim full As String() = Enumerable.Range(1, 50).Select(Function(i) "2020," & i & ",1.5").ToArray()
                     Load(f, full)
                     Btn(f, 9).PerformClick()
                     ' 50 rows fill TextBox0 to TextBox149, and finishing counts all of them
                     ' without reading past the last box.
                     Assert.Equal(50, DMax(f))
                     ClickAnswering(f, 4, Path.Combine(dir, "full.csv"))
                     Assert.Equal(full, File.ReadAllLines(Path.Combine(dir, "full.csv")))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ChartDrawsGridYearLineAndLabels()
        WithForm(Sub(f)
                     Load(f, "2020,11,12.5", "2021,2,0.5", "2021,8,3")
                     Btn(f, 5).PerformClick()
                     ' Red lines at PSA 2 and 0.2; the January line at month step 2 of 62.5px.
                     Assert.Equal(Color.Red.ToArgb(), Pixel(f, 400, 366).ToArgb())
                     ' PSA 0.2 gives 550 − Int(Log10(20) × 80) = 550 − 104 = 446.
                     Assert.Equal(Color.Red.ToArgb(), Pixel(f, 400, 446).ToArgb())
                     ' January 2021 is two months after November 2020, so its line is at x = 50 +
                     ' 2 × 62.5 = 175.
                     Assert.Equal(Color.Gray.ToArgb(), Pixel(f, 175, 200).ToArgb())
                     ' 12.5 is labelled above its dot, 0.5 is not.
                     Assert.True(Dark(f, 40, 268, 30, 14))
                     Assert.False(Dark(f, 227, 385, 30, 14))
                     ' Once a chart exists, Buttons 6 and 7 are enabled, while 4 and 9 stay off.
                     AssertEnabled(f, 1, 2, 3, 5, 6, 7, 8)
                 End Sub)
    End Sub

    <Fact>
    Public Sub DotsSitAtMonthSinceFirstRowAndLogPsa()
        WithForm(Sub(f)
                     Load(f, "2020,11,12.5", "2021,2,0.5", "2021,8,0.0005")
                     Btn(f, 5).PerformClick()
                     ' 9 months span, 750/12 px a month; y = 550 - Int(Log10(psa*100)*80), under 0.001 on the 0.01 line.
                     Assert.Equal(Color.Black.ToArgb(), Pixel(f, 50, 303).ToArgb())
                     ' 0.5 lies three months on: x = 50 + 3 × 62.5 = 237.5, drawn at 237, and y =
                     ' 550 − Int(1.699 × 80) = 550 − 135 = 415.
                     Assert.Equal(Color.Black.ToArgb(), Pixel(f, 237, 415).ToArgb())
                     ' Month 9 gives x = 50 + 9 × 62.5 = 612.5, drawn at 612. The tiny value lies
                     ' on the y = 550 line.
                     Assert.Equal(Color.Black.ToArgb(), Pixel(f, 612, 550).ToArgb())
                 End Sub)
    End Sub

    <Fact>
    Public Sub SaveChartWritesBmp()
        WithForm(Sub(f)
                     Dim saved As String = Path.Combine(dir, "chart.bmp")
                     Load(f, "2020,11,12.5", "2021,2,0.5")
                     Btn(f, 5).PerformClick()
                     ClickAnswering(f, 6, saved)
                     Using bmp As New Bitmap(saved)
                         ' The saved file is an 850 by 600 bitmap with the "BM" header, and the
                         ' red PSA 2 line is at the same pixel as on screen.
                         Assert.Equal(New Size(850, 600), bmp.Size)
                         Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(400, 366).ToArgb())
                     End Using
                     Assert.Equal("BM", Text.Encoding.ASCII.GetString(File.ReadAllBytes(saved), 0, 2))
                     AssertEnabled(f, 1, 2, 3, 5, 6, 7, 8)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ClearChartRemovesIt()
        WithForm(Sub(f)
                     Load(f, "2020,11,12.5", "2021,2,0.5")
                     Btn(f, 5).PerformClick()
                     Btn(f, 7).PerformClick()
                     ' Clearing removes the image, and Button6 turns off, since there is no chart
                     ' left to save.
                     Assert.Null(CType(f.Controls("PictureBox1"), PictureBox).Image)
                     AssertEnabled(f, 1, 2, 3, 5, 7, 8)
                 End Sub)
    End Sub

    <Fact>
    Public Sub QuitAskedAndNoKeepsForm()
        WithForm(Sub(f)
                     ' Button8 asks in a message box with this title. Answering with its
                     ' CancelButton keeps the form shown and leaves the starting buttons as they
                     ' were.
                     Assert.Equal("メッセージ", ClickAnswering(f, 8, Nothing))
                     Assert.True(f.Visible)
                     AssertEnabled(f, 1, 2, 8)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ClickedBoxAloneHas3DBorderAndTakesTyping()
        WithForm(Sub(f)
                     Raise(Box(f, 60), "OnClick", EventArgs.Empty)
                     Raise(Box(f, 10), "OnClick", EventArgs.Empty)
                     ' Clicking TextBox60 and then TextBox10 returns the first box to a single
                     ' border. Only the latest clicked box has the 3D border and focus.
                     Assert.Equal(BorderStyle.FixedSingle, Box(f, 60).BorderStyle)
                     Assert.Equal(BorderStyle.Fixed3D, Box(f, 10).BorderStyle)
                     Assert.Same(Box(f, 10), f.ActiveControl)
                 End Sub)
    End Sub

    <Fact>
    Public Sub EnterInBoxThrowsNothing()
        WithForm(Sub(f)
                     ' Passes if KeyDown with Enter raises no exception. WithForm rethrows any
                     ' failure from the UI thread, so this test needs no assertion.
                     Raise(Box(f, 7), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                 End Sub)
    End Sub
End Class
