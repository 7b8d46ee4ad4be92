' Builds a Windows Forms screen where rows of year, month and value are typed into a 50-by-3 grid
' of text boxes or loaded from a CSV file, then plotted as a time series on a logarithmic value
' axis. All handlers share the Dat array: each row sits at index 1 or above, columns 1 to 3 hold
' year, month and value, and column 4 holds the month offset filled at plot time. DMax marks the
' last row in use. The text boxes, the CSV reader and the register button all write into Dat, and
' the CSV save and the plot read from it. Drawing needs grpaper to build a fresh bitmap with grid
' and labels before grpdisp puts points on it. The buttons switch one another on (yellow
' 255,255,128) and off (grey 200,200,200) to steer the order: load or type, register, plot, then
' save.
Imports System.Drawing.Imaging
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' Rows 1..50 hold one data point each: column 1 year, 2 month, 3 plotted value, 4 month offset
    ''' from row 1 written by grpdisp; row 0 and column 0 are touched only by DataCls.
    ''' </summary>
    Dim Dat(50, 4) As Double
    ''' <summary>
    ''' Last row of Dat treated as data; it is untyped, so arithmetic on it is late bound. Set by
    ''' Button9_Click, fileinp1 and every TextChanged event.
    ''' </summary>
    Dim DMax
    Dim MaxMonth
    Dim TNo
    Dim Kou01
    ''' <summary>
    ''' Index of the box that last got the 3D border, so the next click can put it back; starts at
    ''' 0.
    ''' </summary>
    Dim beforeindex As Integer
    Dim iro0 As Integer
    ''' <summary>
    ''' Path picked in the open dialog; empty after a cancel, which makes fileinp1 return without
    ''' reading.
    ''' </summary>
    Dim OFN As String
    Dim OFN2 As String
    ''' <summary>
    ''' 150 input boxes, three per data row; box i feeds Dat row i \ 3 + 1, column i Mod 3 + 1.
    ''' </summary>
    Dim testTextBox() As TextBox

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Width = 1055
        Me.Height = 730
        PictureBox1.Width = 850
        PictureBox1.Height = 600
        Label1.Text = "前立腺がんＰＳＡ推移グラフ表示プログラム　　Win10･11対応"

        Button9.Top = 740 - 72
        Button9.Left = 216 - 75
        Label6.Top = 740 - 72
        Label6.Left = 5
        PictureBox1.Top = 80
        PictureBox1.Left = 215 + 1
        Label2.Width = 210
        Label3.Width = 70
        Label4.Width = 70
        Label5.Width = 70

        ReDim testTextBox(149)  '適当な配列数（Resize してもよい）
        For i As Integer = 0 To testTextBox.Length - 1
            testTextBox(i) = New TextBox
            testTextBox(i).Name = "TextBox" & i.ToString   'コントロール名と代入する
            testTextBox(i).AutoSize = False
            testTextBox(i).Font = New Font("Arial", 8)
            testTextBox(i).Size = New System.Drawing.Size(70, 12)
            testTextBox(i).Location = New Point((i Mod 3) * 70 + 5, (i \ 3) * 12 + 68)
            testTextBox(i).BackColor = Color.White
            testTextBox(i).BorderStyle = BorderStyle.FixedSingle
            ' All boxes share three handlers, which find their own box with Array.IndexOf on the
            ' sender.
            AddHandler testTextBox(i).Click, AddressOf testTextBox_Click
            AddHandler testTextBox(i).TextChanged, AddressOf testTextBox_TextChanged
            AddHandler testTextBox(i).KeyDown, AddressOf testTextBox_KeyDown
        Next i
        Me.Controls.AddRange(testTextBox)       'ここでまとめて追加
        ' Register, save, plot and graph-save actions start disabled; later handlers turn a button
        ' yellow whenever they enable it.
        Button3.Enabled = False
        Button3.BackColor = Color.FromArgb(200, 200, 200)
        Button4.Enabled = False
        Button4.BackColor = Color.FromArgb(200, 200, 200)
        Button5.Enabled = False
        Button5.BackColor = Color.FromArgb(200, 200, 200)
        Button6.Enabled = False
        Button6.BackColor = Color.FromArgb(200, 200, 200)
        Button7.Enabled = False
        Button7.BackColor = Color.FromArgb(200, 200, 200)
        Button9.Enabled = False
        Button9.BackColor = Color.FromArgb(200, 200, 200)
    End Sub

    ''' <summary>
    ''' Starts fresh manual entry: clears Dat, the boxes and the graph, then turns on only Button8
    ''' and Button9 (register) and turns off Button2 through Button7.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DataCls()
        TxtCls()
        PictureBox1.Image = Nothing

        Button2.Enabled = False
        Button2.BackColor = Color.FromArgb(200, 200, 200)
        Button3.Enabled = False
        Button3.BackColor = Color.FromArgb(200, 200, 200)
        Button4.Enabled = False
        Button4.BackColor = Color.FromArgb(200, 200, 200)
        Button5.Enabled = False
        Button5.BackColor = Color.FromArgb(200, 200, 200)
        Button6.Enabled = False
        Button6.BackColor = Color.FromArgb(200, 200, 200)
        Button7.Enabled = False
        Button7.BackColor = Color.FromArgb(200, 200, 200)

        Button8.Enabled = True
        Button8.BackColor = Color.FromArgb(255, 255, 128)
        Button9.Enabled = True
        Button9.BackColor = Color.FromArgb(255, 255, 128)
        testTextBox(0).Focus()
    End Sub


    ''' <summary>
    ''' Loads a CSV: old data is cleared first so rows past the file's end are zero, then fileinp1
    ''' fills Dat and the boxes. Plot (Button5) and edit (Button3) are enabled even when the dialog
    ''' is cancelled, in which case fileinp1 reads nothing.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DataCls()
        TxtCls()
        PictureBox1.Image = Nothing
        Dim ofd As OpenFileDialog = New OpenFileDialog()
        ofd.InitialDirectory = ""
        ofd.FilterIndex = 2
        ofd.Filter = "CSV ファイル(*.txt)|*.csv"
        ofd.Multiselect = True
        OFN = ""
        If ofd.ShowDialog() = DialogResult.OK Then
            ' With Multiselect on, FileName gives the first selected file, and only that file is
            ' read.
            OFN = ofd.FileName
        End If

        Button1.Enabled = False
        Button1.BackColor = Color.FromArgb(200, 200, 200)
        Button3.Enabled = True
        Button3.BackColor = Color.FromArgb(255, 255, 128)
        Button4.Enabled = False
        Button4.BackColor = Color.FromArgb(200, 200, 200)
        Button5.Enabled = True
        Button5.BackColor = Color.FromArgb(255, 255, 128)
        Button6.Enabled = False
        Button6.BackColor = Color.FromArgb(200, 200, 200)
        Button7.Enabled = False
        Button7.BackColor = Color.FromArgb(200, 200, 200)
        Button8.Enabled = True
        Button8.BackColor = Color.FromArgb(255, 255, 128)
        Button9.Enabled = True
        Button9.BackColor = Color.FromArgb(255, 255, 128)
        fileinp1()
    End Sub

    ''' <summary>
    ''' Goes back to editing the current values: removes the graph, leaves Button8 and Button9
    ''' (register) as the only enabled buttons, and focuses the first box.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        PictureBox1.Image = Nothing

        Button1.Enabled = False
        Button1.BackColor = Color.FromArgb(200, 200, 200)
        Button2.Enabled = False
        Button2.BackColor = Color.FromArgb(200, 200, 200)
        Button4.Enabled = False
        Button4.BackColor = Color.FromArgb(200, 200, 200)
        Button5.Enabled = False
        Button5.BackColor = Color.FromArgb(200, 200, 200)
        Button6.Enabled = False
        Button6.BackColor = Color.FromArgb(200, 200, 200)
        Button7.Enabled = False
        Button7.BackColor = Color.FromArgb(200, 200, 200)
        Button8.Enabled = True
        Button8.BackColor = Color.FromArgb(255, 255, 128)
        Button9.Enabled = True
        Button9.BackColor = Color.FromArgb(255, 255, 128)
        testTextBox(0).Focus()
    End Sub

    ''' <summary>
    ''' Writes rows 1..DMax of Dat as year,month,value lines, the three-field layout fileinp1 reads
    ''' back.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim sfd As SaveFileDialog = New SaveFileDialog()
        sfd.InitialDirectory = ""
        sfd.FilterIndex = 2
        sfd.Filter = "CSV ファイル(*.txt)|*.csv"
        sfd.RestoreDirectory = True '前回開いたディレクトリを記憶する

        PictureBox1.Image = Nothing

        'ダイアログを表示する
        If sfd.ShowDialog() = DialogResult.OK Then
            OFN2 = sfd.FileName
        Else
            Exit Sub
        End If

        Using sw As New StreamWriter(OFN2, False, System.Text.Encoding.GetEncoding("UTF-8"))

            Dim dd As String = ""
            Dim NN As Integer
            Dim kk As Integer
            ' n walks every cell of those rows in box order; with DMax = 2, n runs 0..5, giving
            ' rows 1,1,1,2,2,2 and columns 1,2,3,1,2,3, and a line is written each time column 3
            ' is reached.
            For n As Integer = 0 To DMax * 3 - 1
                NN = (n + 3) \ 3
                kk = n Mod 3 + 1
                If kk <> 3 Then
                    dd = dd & Dat(NN, kk).ToString & ","
                ElseIf kk = 3 Then
                    dd &= Dat(NN, kk).ToString
                    sw.WriteLine(dd)
                    dd = ""
                End If
            Next n

            sw.Close()
        End Using

        ' Register (Button9) and graph save (Button6) end up off, so the next step is plotting,
        ' editing or loading.
        Button1.Enabled = True
        Button1.BackColor = Color.FromArgb(255, 255, 128)
        Button2.Enabled = True
        Button2.BackColor = Color.FromArgb(255, 255, 128)
        Button3.Enabled = True
        Button3.BackColor = Color.FromArgb(255, 255, 128)
        Button5.Enabled = True
        Button5.BackColor = Color.FromArgb(255, 255, 128)
        Button6.Enabled = False
        Button6.BackColor = Color.FromArgb(200, 200, 200)
        Button7.Enabled = False
        Button7.BackColor = Color.FromArgb(200, 200, 200)
        Button8.Enabled = True
        Button8.BackColor = Color.FromArgb(255, 255, 128)
        Button9.Enabled = False
        Button9.BackColor = Color.FromArgb(200, 200, 200)
    End Sub


    ''' <summary>
    ''' Order matters: grpaper replaces the image with a fresh grid, and grpdisp draws the points
    ''' onto that same image.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        grpaper()
        grpdisp()

        Button1.Enabled = True
        Button1.BackColor = Color.FromArgb(255, 255, 128)
        Button2.Enabled = True
        Button2.BackColor = Color.FromArgb(255, 255, 128)
        Button3.Enabled = True
        Button3.BackColor = Color.FromArgb(255, 255, 128)
        Button4.Enabled = False
        Button4.BackColor = Color.FromArgb(200, 200, 200)
        Button6.Enabled = True
        Button6.BackColor = Color.FromArgb(255, 255, 128)
        Button7.Enabled = True
        Button7.BackColor = Color.FromArgb(255, 255, 128)
        Button8.Enabled = True
        Button8.BackColor = Color.FromArgb(255, 255, 128)
        Button9.Enabled = False
        Button9.BackColor = Color.FromArgb(200, 200, 200)
    End Sub

    ''' <summary>
    ''' Button6 is enabled only in Button5_Click, and every handler that clears PictureBox1.Image
    ''' also disables it, so an image is present when this runs.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim sfd As SaveFileDialog = New SaveFileDialog()
        sfd.InitialDirectory = ""
        sfd.FilterIndex = 2
        sfd.Filter = "bmp形式|*.bmp"
        sfd.RestoreDirectory = True '前回開いたディレクトリを記憶する

        'ダイアログを表示する
        '        紛らわしいですが SaveFileDialog と言うのは、名は体を表しておりません。
        '他のコントロールを選択するだけでも、このダイアログは表示します。
        'よって、ダイアログをキャンセルした場合を考慮すべきです。
        If sfd.ShowDialog() = DialogResult.OK Then
            Dim strFileName As String = sfd.FileName

            '画像の保存
            PictureBox1.Image.Save(strFileName, ImageFormat.Bmp)

        End If

        Button1.Enabled = True
        Button1.BackColor = Color.FromArgb(255, 255, 128)
        Button2.Enabled = True
        Button2.BackColor = Color.FromArgb(255, 255, 128)
        Button3.Enabled = True
        Button3.BackColor = Color.FromArgb(255, 255, 128)
        Button4.Enabled = False
        Button4.BackColor = Color.FromArgb(200, 200, 200)
        Button5.Enabled = True
        Button5.BackColor = Color.FromArgb(255, 255, 128)
        Button7.Enabled = True
        Button7.BackColor = Color.FromArgb(255, 255, 128)
        Button8.Enabled = True
        Button8.BackColor = Color.FromArgb(255, 255, 128)
        Button9.Enabled = False
        Button9.BackColor = Color.FromArgb(200, 200, 200)
    End Sub

    ''' <summary>
    ''' Drops the graph and disables Button6, since saving the bitmap needs an image.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        PictureBox1.Image = Nothing

        Button1.Enabled = True
        Button1.BackColor = Color.FromArgb(255, 255, 128)
        Button2.Enabled = True
        Button2.BackColor = Color.FromArgb(255, 255, 128)
        Button3.Enabled = True
        Button3.BackColor = Color.FromArgb(255, 255, 128)
        Button4.Enabled = False
        Button4.BackColor = Color.FromArgb(200, 200, 200)
        Button5.Enabled = True
        Button5.BackColor = Color.FromArgb(255, 255, 128)
        Button6.Enabled = False
        Button6.BackColor = Color.FromArgb(200, 200, 200)
        Button8.Enabled = True
        Button8.BackColor = Color.FromArgb(255, 255, 128)
        Button9.Enabled = False
        Button9.BackColor = Color.FromArgb(200, 200, 200)
    End Sub

    ''' <summary>
    ''' After a Yes, End terminates the program immediately; No leaves everything as it was.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim result As DialogResult = MessageBox.Show("本当に終了しますか？",
       "メッセージ",
       MessageBoxButtons.YesNo,
       MessageBoxIcon.Exclamation)

        'メッセージボックスを表示する
        '何が選択されたか調べる
        If result = DialogResult.Yes Then
            '「はい」が選択された時
            End
        Else
            '「いいえ」が選択された時
        End If
    End Sub

    ''' <summary>
    ''' Copies the boxes into Dat in box order and stops at the first empty box or after the last
    ''' box. A blank cell therefore ends the data, even with filled boxes after it.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim dd As Double
        Dim NN As Integer
        Dim kk As Integer
        Dim ii As Integer = 0
        NN = 0
        kk = 0
        Do While ii < testTextBox.Length AndAlso (testTextBox(ii).Text) <> ""
            NN = (ii + 3) \ 3
            kk = ii Mod 3 + 1
            ' Val reads the leading number of the text and gives 0 when there is none, so a stray
            ' letter stores 0 instead of raising an error.
            dd = Val(testTextBox(ii).Text)
            Dat(NN, kk) = dd
            ii += 1
        Loop

        ' DMax becomes the row of the last copied box, partial rows included: with boxes 0..6
        ' filled, the last ii is 6, so NN = 9 \ 3 = 3, although row 3 has only its year; its month
        ' and value keep whatever Dat already held.
        DMax = NN

        Button1.Enabled = False
        Button1.BackColor = Color.FromArgb(200, 200, 200)
        Button2.Enabled = True
        Button2.BackColor = Color.FromArgb(255, 255, 128)
        Button3.Enabled = True
        Button3.BackColor = Color.FromArgb(255, 255, 128)
        Button4.Enabled = True
        Button4.BackColor = Color.FromArgb(255, 255, 128)
        Button5.Enabled = True
        Button5.BackColor = Color.FromArgb(255, 255, 128)
        Button6.Enabled = False
        Button6.BackColor = Color.FromArgb(200, 200, 200)
        Button7.Enabled = False
        Button7.BackColor = Color.FromArgb(200, 200, 200)
        Button8.Enabled = True
        Button8.BackColor = Color.FromArgb(255, 255, 128)
    End Sub

    ''' <summary>
    ''' Draws the empty chart into a new bitmap: the logarithmic horizontal grid, value labels, and
    ''' one vertical line per month from the first to the last data row. The y scale is 80 px per
    ''' decade with grid value 1 at y = 550, and grpdisp matches it by plotting value v at log10(v *
    ''' 100), so grid line ii stands for the value ii / 100.
    ''' </summary>
    Private Sub grpaper()
        ' The new bitmap is assigned before the old one is disposed, so the PictureBox never holds
        ' a disposed image.
        Dim oldImage As Image = PictureBox1.Image
        PictureBox1.Image = New Bitmap(PictureBox1.Size.Width, PictureBox1.Size.Height)
        If oldImage IsNot Nothing Then oldImage.Dispose()

        '参照先を生成
        Dim g1 As Graphics = Graphics.FromImage(PictureBox1.Image)
        Dim g2 As Graphics = Me.CreateGraphics

        Dim pen1 As New System.Drawing.Pen(Color.Silver, 1)
        Dim pen2 As New System.Drawing.Pen(Color.Red, 1)
        Dim pen3 As New System.Drawing.Pen(Color.Gray, 1)

        Dim Y0 As Integer
        Dim ii As Integer
        Dim YY1 As Integer
        Dim YY0 As Integer


        g1.Clear(Color.White)
        Y0 = 550
        Dim labelValue As Double
        Dim s1 As String
        Dim strFont As System.Drawing.Font

        ' ii scans 1..100000, but lines are drawn only at round values: every integer in 1..10,
        ' then multiples of 10, 100, 1000 and 10000 within their decades; ii = 20 and 200 (values
        ' 0.2 and 2) get red.
        For ii = 1 To 100000
            ' Example: ii = 20 gives Int(1.30103 * 80) = 104, a line at y = 446; ii = 100000 gives
            ' 400, the top line at y = 150.
            Y0 = Int(Math.Log10(ii) * 80)
            ' Exact decades are tested before the range branches so they take the gray pen instead
            ' of silver.
            If ii = 100000 Then     '100000
                g1.DrawLine(pen3, 50, 550 - Y0, 800, 550 - Y0)
            ElseIf ii = 10000 Then  '10000
                g1.DrawLine(pen3, 50, 550 - Y0, 800, 550 - Y0)
            ElseIf ii = 1000 Then   '1000
                g1.DrawLine(pen3, 50, 550 - Y0, 800, 550 - Y0)
            ElseIf ii = 100 Then    '100
                g1.DrawLine(pen3, 50, 550 - Y0, 800, 550 - Y0)
            ElseIf ii = 10 Then     '10
                g1.DrawLine(pen3, 50, 550 - Y0, 800, 550 - Y0)
            ElseIf ii = 1 Then      '1
                g1.DrawLine(pen3, 50, 550 - Y0, 800, 550 - Y0)
            ElseIf ii > 10000 Then '10000-100000
                If ii Mod 10000 = 0 Then
                    g1.DrawLine(pen1, 50, 550 - Y0, 800, 550 - Y0)
                End If
            ElseIf ii > 1000 Then '1000-10000
                If ii Mod 1000 = 0 Then
                    g1.DrawLine(pen1, 50, 550 - Y0, 800, 550 - Y0)
                End If
            ElseIf ii > 100 Then  '100-1000
                If ii = 200 Then
                    g1.DrawLine(pen2, 50, 550 - Y0, 800, 550 - Y0)
                ElseIf ii Mod 100 = 0 Then
                    g1.DrawLine(pen1, 50, 550 - Y0, 800, 550 - Y0)
                End If
            ElseIf ii > 10 Then  '10-100
                If ii = 20 Then
                    g1.DrawLine(pen2, 50, 550 - Y0, 800, 550 - Y0)
                ElseIf ii Mod 10 = 0 Then
                    g1.DrawLine(pen1, 50, 550 - Y0, 800, 550 - Y0)
                End If
            Else           '1-10
                g1.DrawLine(pen1, 50, 550 - Y0, 800, 550 - Y0)
            End If

        Next ii

        ' The vertical axis at x = 50 spans the grid and runs 30 px below it, down to the year
        ' labels.
        g1.DrawLine(pen3, 50, 150, 50, 550 + 30)

        strFont = New System.Drawing.Font("HGゴシックG", 9)

        ' Labels 0.01, 0.1, 1, 10, 100, 1000 go at y = 540, 460, ... 140, each 10 px above the
        ' line it names: label 1 (i2 = 3) sits at 380, over the ii = 100 line at 390.
        For i2 As Integer = 1 To 6
            labelValue = 10 ^ (i2) / 1000
            s1 = labelValue.ToString
            g1.DrawString(
             s1,
             strFont,
             System.Drawing.Brushes.Black,
             10, (620 - 80 * i2))
        Next

        Dim YY01 As Integer
        Dim YY02 As Integer
        Dim dx As Integer
        Dim kx As Double

        ' Span in months from the first and last rows only, so rows must be in time order; 2020/4
        ' to 2021/9 gives 12 + 9 - 4 = 17.
        YY01 = Dat(1, 1)
        YY02 = Dat(DMax, 1)
        YY0 = (YY02 - YY01) * 12 + Dat(DMax, 2) - Dat(1, 2)

        ' Three spare months keep the last point off the right edge: 17 months gives 750 / 20 =
        ' 37.5 px per month across x = 50..800.
        kx = 750 / (YY0 + 3)

        ' Only the first year label is read from Dat; later labels are counted up from it.
        YY1 = Dat(1, 1)
        g1.DrawString(YY1.ToString,
         strFont,
         System.Drawing.Brushes.Black,
         55, 560)


        For i2 As Integer = 1 To YY0 + 3
            dx = Int(kx * i2)
            ' True where month offset i2 lands on month 1: with start month 4, i2 = 9 gives 12 Mod
            ' 12 = 0, so that line is drawn full height in gray and labelled with the next year.
            If (i2 + Dat(1, 2) - 1) Mod 12 = 0 Then
                YY1 = YY1 + 1

                g1.DrawLine(pen3, dx + 50, 150, dx + 50, 550 + 30)

                g1.DrawString(
                 YY1.ToString,
                 strFont,
                System.Drawing.Brushes.Black,
                (dx + 55), 560)
            Else
                g1.DrawLine(pen1, dx + 50, 150, dx + 50, 550)
            End If
        Next
        g1.Dispose()
        g2.Dispose()
        pen1.Dispose()
        pen2.Dispose()
        pen3.Dispose()
        strFont.Dispose()
    End Sub

    ''' <summary>
    ''' Plots the rows onto the bitmap grpaper just made, so it must run after grpaper. It
    ''' recomputes kx the same way grpaper does, so the points line up with the month grid.
    ''' </summary>
    Private Sub grpdisp()
        '参照先を生成
        Dim g1 As Graphics = Graphics.FromImage(PictureBox1.Image)
        Dim g2 As Graphics = Me.CreateGraphics

        Dim pen1 As New System.Drawing.Pen(Color.Silver, 1)
        Dim pen2 As New System.Drawing.Pen(Color.Red, 1)
        Dim pen3 As New System.Drawing.Pen(Color.Black, 2)

        Dim YY01 As Integer
        Dim YY02 As Integer
        Dim YY0 As Integer
        Dim kx As Double
        Dim s1 As String
        Dim strFont As System.Drawing.Font
        Dim dy As Double
        Dim ix1 As Integer
        Dim iy1 As Integer
        Dim ix0 As Integer
        Dim iy0 As Integer

        strFont = New System.Drawing.Font("HGゴシックG", 9)

        YY01 = Dat(1, 1)
        YY02 = Dat(DMax, 1)
        YY0 = (YY02 - YY01) * 12 + Dat(DMax, 2) - Dat(1, 2)

        kx = 750 / (YY0 + 3)
        ' Column 4 gets each row's month offset from row 1, its x position in months; with 2020/4
        ' first, a row for 2021/1 gets 12 + 1 - 4 = 9.
        Dat(1, 4) = 0
        For i = 2 To DMax
            Dat(i, 4) = (Dat(i, 1) - Dat(1, 1)) * 12 + Dat(i, 2) - Dat(1, 2)
        Next
        For i = 1 To DMax

            ' A zero value would make Log10 infinite; tiny values are written back into Dat as
            ' 0.01, the bottom grid line, and stay that way in Dat.
            If Dat(i, 3) < 0.001 Then Dat(i, 3) = 0.01

            ' The -5 offsets make ix1, iy1 the corner of a 10 px dot centred on the point; value 4
            ' gives Int(log10(400) * 80) = 208, a centre at y = 342.
            ix1 = 50 + Int(kx * Dat(i, 4)) - 5
            iy1 = 550 - Int(Math.Log10(Dat(i, 3) * 100) * 80) - 5
            g1.FillEllipse(Brushes.Black, ix1, iy1, 10, 10)
            If Dat(i, 3) > 1 Then
                ' Values above 1 get a label rounded to one decimal: 3.46 gives Int(35.1) / 10 =
                ' 3.5.
                dy = Int(Dat(i, 3) * 10 + 0.5) / 10
                s1 = dy.ToString
                g1.DrawString(
                s1,
                strFont,
                System.Drawing.Brushes.Black,
                ix1 - 5, iy1 - 30)
            End If
            ' Joins the centres of this point and the previous one, kept in ix0 and iy0 from the
            ' last pass, so the line follows row order.
            If i > 1 Then g1.DrawLine(pen3, ix1 + 5, iy1 + 5, ix0 + 5, iy0 + 5)
            ix0 = ix1
            iy0 = iy1
        Next
        g1.Dispose()
        g2.Dispose()
        pen1.Dispose()
        pen2.Dispose()
        pen3.Dispose()
        strFont.Dispose()

    End Sub

    ''' <summary>
    ''' Moves the 3D highlight to the clicked box and gives the previously highlighted box its flat
    ''' border back.
    ''' </summary>
    Private Sub testTextBox_Click(sender As Object, e As EventArgs)
        If beforeindex < testTextBox.Length Then
            testTextBox(beforeindex).BorderStyle = BorderStyle.FixedSingle  'クリックしたコントロール以外は通常の線でループ描画
        End If

        Dim i As Integer = Array.IndexOf(testTextBox, sender)
        testTextBox(i).BorderStyle = BorderStyle.Fixed3D    'クリックしたコントロールのみ3Dにする
        beforeindex = i
        iro0 = i
        testTextBox(i).Focus()
    End Sub

    Private Sub testTextBox_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Dim iv As Integer = Array.IndexOf(testTextBox, sender)
            Dim NN As Integer = (iv + 3) \ 3
            Dim kk As Integer = iv Mod 3 + 1
        End If
    End Sub

    ''' <summary>
    ''' Reads the file named by OFN into Dat and the boxes, one valid line per row.
    ''' </summary>
    Private Sub fileinp1()
        Dim path As String

        ' ファイルパスを指定する
        path = OFN
        If path = "" Then Exit Sub

        ' 指定したパスのCSVを開く
        Using reader As New StreamReader(path)

            ' CSVの中身を格納する部品
            Dim line As String
            Dim values() As String

            ' StreamReaderは左端から順番に読み込む（左＞右＞左＞右...）
            '１行目から末尾（空）までくり返し行います
            line = reader.ReadLine()
            Dim ii As Integer = 1
            Do While Not IsNothing(line) AndAlso ii <= 50

                ' 読み込み結果を上記部品に記録
                values = line.Split(",")


                ' A line with fewer than three comma fields, a blank one too, is skipped. Row ii fills
                ' boxes ii*3-3 .. ii*3-1; reading stops after row 50, the last box row.
                If values.Length >= 3 Then
                    Dat(ii, 1) = values(0)
                    ' Each Text assignment fires testTextBox_TextChanged, which stores Val of the
                    ' same text in Dat and sets DMax to this row; the DMax set after the loop
                    ' replaces the last of these.
                    testTextBox(ii * 3 - 3).Text = values(0)
                    Dat(ii, 2) = values(1)
                    testTextBox(ii * 3 - 2).Text = values(1)
                    Dat(ii, 3) = values(2)
                    testTextBox(ii * 3 - 1).Text = values(2)

                    ii = ii + 1
                End If

                ' 改行文字を読み飛ばし、次の行へ
                line = reader.ReadLine()
            Loop
            ' Equals the number of rows read, or 0 for an empty file.
            DMax = ii - 1
            Debug.WriteLine(DMax)
            ' 最後に片付け
            reader.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Keeps Dat in step with typing: the edited box's number goes straight into its cell, and DMax
    ''' becomes that box's row, so editing an earlier box after a later one lowers DMax until
    ''' Button9_Click recounts.
    ''' </summary>
    Private Sub testTextBox_TextChanged(sender As Object, e As EventArgs)
        Dim NN As Integer
        Dim dd As Double
        Dim kk As Integer
        Dim i As Integer = Array.IndexOf(testTextBox, sender)
        dd = Val(testTextBox(i).Text)
        ' Box 149 maps to row 152 \ 3 = 50 and column 149 Mod 3 + 1 = 3, the last cell of Dat in
        ' use.
        NN = (i + 3) \ 3
        kk = i Mod 3 + 1

        Dat(NN, kk) = dd
        DMax = NN
    End Sub

    ''' <summary>
    ''' Clears rows 0..50, matching the 150 boxes that TxtCls empties.
    ''' </summary>
    Private Sub DataCls()
        Dim ix, iy As Integer

        For iy = 0 To 50
            For ix = 0 To 4
                Dat(iy, ix) = 0
            Next ix
        Next iy
    End Sub

    ''' <summary>
    ''' Empties every box; each box whose text actually changes fires TextChanged, which writes 0
    ''' into its Dat cell and moves DMax to that box's row.
    ''' </summary>
    Private Sub TxtCls()
        Dim iz As Integer
        For iz = 0 To testTextBox.Length - 1
            testTextBox(iz).Text = ""
        Next iz
    End Sub
End Class
