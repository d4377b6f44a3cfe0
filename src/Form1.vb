' A form that gathers several small desktop tools behind one list: choosing an item in ListBox1
' relabels Button1 and Button2, resets the text boxes and shows the picture boxes only for the
' photo tools. Button1 runs the first step of the chosen tool: picking a folder or photo,
' converting text to pinyin, or comparing two lists. Button2 runs the second step: copying files
' under new names, listing file names, lowercasing pinyin, or saving a cropped or scaled photo.
' Both button handlers branch on the same item text, and the fields selFile, selFolder, P1, P2 and
' ok carry state from Button1 and mouse clicks to Button2. Pinyin comes from ChineseChar in the
' PinYinConverter library, and yspyTozspy turns its tone-numbered spellings into tone-marked ones.
Imports Microsoft.International.Converters.PinYinConverter
Imports System.IO
Public Class Form1
    ''' <summary>
    ''' selFolder has no trailing separator when it comes from a folder dialog, but keeps one when
    ''' it is taken from a photo path. That is why renaming adds the separator and the photo tools
    ''' join names directly.
    ''' </summary>
    Dim selFile, selFolder As String
    ''' <summary>
    ''' Corners of the crop rectangle, in PictureBox1 client coordinates. An X of 0 marks a corner
    ''' as not yet set. Both are reset to Point.Empty when a photo is chosen for cropping.
    ''' </summary>
    Dim P1, P2 As Point
    ''' <summary>
    ''' While True, clicks on PictureBox1 are ignored. It is set after a crop is saved and whenever
    ''' a photo is loaded for scaling. Clicks are ignored too while no photo has been chosen.
    ''' </summary>
    Dim ok As Boolean

    ''' <summary>
    ''' Resets the controls for the tool just chosen. Every tool first gets both picture boxes
    ''' hidden, and only the two photo tools show them again. The progress bar is cleared at the end
    ''' in all cases.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim toolName As String = ListBox1.Items(ListBox1.SelectedIndex).ToString
        ListBox2.Enabled = False
        ListBox2.Enabled = False
        PictureBox1.Visible = False
        PictureBox2.Visible = False
        ' The Case texts must match the ListBox1 items exactly, and they must match the texts used
        ' in Button1_Click and Button2_Click, or the tool does nothing.
        Select Case toolName
            Case "PDF转WORD"

            Case "1.文件批量改名"
                Button1.Text = "选择源文件夹"
                Button2.Text = "开始改名"
                Button1.Enabled = True
                Button2.Enabled = False

                TextBox1.Text = "此处粘贴旧文件名列表"
                TextBox2.Text = "这里粘贴新文件名列表"
                TextBox2.Enabled = True
            Case "2.汉字取拼音"
                Button1.Text = "开始获取"
                Button1.Enabled = False

                TextBox1.Text = "此处输入要取拼音的汉字"
                TextBox2.Text = ""
                Button2.Text = "拼音转小写"
                TextBox2.Enabled = True
                PictureBox1.Visible = False
                ListBox2.Enabled = True
                ' Selecting the first mode guarantees a valid ListBox2.SelectedIndex, which
                ' Button1_Click reads without checking.
                ListBox2.SelectedIndex = 0
            Case "3.提取文件名"
                Button1.Text = "选择目录"
                Button1.Enabled = True
                Button2.Text = "提取目录中的所有文件名"
                Button2.Enabled = False

                TextBox1.Text = ""
                TextBox2.Text = ""
                TextBox2.Enabled = False

                PictureBox1.Visible = False

            Case "4.照片裁剪"
                Button1.Text = "选择照片文件"
                Button2.Text = "确定并保存"
                Button1.Enabled = True
                Button2.Enabled = False

                PictureBox1.Visible = True
                PictureBox2.Visible = True
            Case "5.照片缩放"
                Button1.Text = "选择照片文件"
                Button2.Text = "确定并保存"
                Button1.Enabled = True
                Button2.Enabled = False

                ' These prompts give 0 through Val. Button2 stays disabled until a photo is
                ' chosen, and choosing one replaces the prompts with 250 and 300.
                TextBox1.Text = "缩放宽度(输单项为比例缩放)"
                TextBox2.Text = "缩放高度"

                PictureBox1.Visible = True
                PictureBox2.Visible = True

            Case "4.提取文件名"
                Button1.Text = "选择源文件夹"
                Button2.Text = "开始提取"
                Button1.Enabled = True
                Button2.Enabled = False

                TextBox1.Text = ""
                TextBox2.Text = ""

            Case "6.数据核查"
                Button1.Text = "开始核查"
                Button1.Enabled = False
                PictureBox1.Visible = False
                TextBox1.Text = "此处粘贴原始数据"
                TextBox2.Text = "这里粘贴对比数据"

        End Select
        ProgressBar1.Value = 0
    End Sub

    ''' <summary>
    ''' Each click places or moves a crop corner, then redraws the photo stretched to the box size
    ''' with red guide lines. Because PictureBox1.Image is replaced by this box-sized bitmap, the
    ''' corner coordinates match the pixels that Button2 crops.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        If ok Or selFile = Nothing Then Exit Sub
        ' The first click sets P1 and the second sets P2. Since X = 0 means unset, a click in
        ' pixel column 0 leaves a corner counted as unset.
        If P1.X = 0 Then
            P1.X = e.X
            P1.Y = e.Y
        ElseIf P2.X = 0 Then
            P2.X = e.X
            P2.Y = e.Y
        Else
            ' Once both corners exist, a click closer to P1 than half the corner distance moves
            ' P1; otherwise it moves P2. Example: P1=(10,10), P2=(110,10) gives R1=100. A click at
            ' (40,10) has R11=30, which is under 50, so P1 moves. A click at (70,10) has R11=60,
            ' so P2 moves.
            Dim R1 As Integer = Math.Sqrt((P1.X - P2.X) * (P1.X - P2.X) + (P1.Y - P2.Y) * (P1.Y - P2.Y))
            Dim R11 As Integer = Math.Sqrt((P1.X - e.X) * (P1.X - e.X) + (P1.Y - e.Y) * (P1.Y - e.Y))
            If R11 < R1 / 2 Then
                P1.X = e.X
                P1.Y = e.Y
            Else
                P2.X = e.X
                P2.Y = e.Y
            End If
        End If
        Dim Width As Integer = PictureBox1.Width
        Dim Height As Integer = PictureBox1.Height
        Dim bmp As New Bitmap(Width, Height) '新建空白图片  
        Dim g As Graphics = Graphics.FromImage(bmp) '声明画布  
        Dim p As New Pen(Color.Red, 1)

        ' The photo is reloaded from disk on every click, so guide lines from earlier clicks do
        ' not pile up.
        Dim bm As Image = Image.FromFile(selFile)  '载入图片。
        g.DrawImage(bm, 0, 0, Width, Height) '画图  
        ' With only P1 set, two lines run from P1 to the right and bottom edges of the box.
        If P2.X = 0 Then
            g.DrawLine(p, P1.X, P1.Y, Width, P1.Y)
            g.DrawLine(p, P1.X, P1.Y, P1.X, Height)
        ElseIf P1.X = 0 Then
            g.DrawLine(p, P2.X, P2.Y, 0, P2.Y)
            g.DrawLine(p, P2.X, P2.Y, P2.X, 0)

        Else
            ' With both corners set, the four sides of the rectangle are drawn and saving is
            ' allowed.
            g.DrawLine(p, P1.X, P1.Y, P2.X, P1.Y)
            g.DrawLine(p, P1.X, P1.Y, P1.X, P2.Y)
            g.DrawLine(p, P2.X, P2.Y, P1.X, P2.Y)
            g.DrawLine(p, P2.X, P2.Y, P2.X, P1.Y)
            Button2.Enabled = True
        End If

        ' The drawing is encoded as JPEG in memory and read back, so the displayed image does not
        ' depend on bmp, which is disposed right after.
        Dim M As New IO.MemoryStream '画完毕用方法一
        bmp.Save(M, System.Drawing.Imaging.ImageFormat.Jpeg)
        PictureBox1.Image = Image.FromStream(M)
        bmp.Dispose() '释放对象  
        bm.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Performs the second step of the selected tool, using the folder, file or corners gathered by
    ''' Button1 and the mouse.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ProgressBar1.Value = 0
        Dim toolName As String = ListBox1.Items(ListBox1.SelectedIndex).ToString
        Select Case toolName
            Case "PDF转WORD"

            ' Copies the files rather than renaming them in place. The Nth line of the left box
            ' names a file in selFolder, and the Nth line of the right box gives its new name in
            ' the subfolder "新文件夹".
            Case "1.文件批量改名"
                If selFolder = Nothing Then Exit Sub
                Dim Folder1 As String
                ' The subfolder path ends with a separator, so new names are appended to it
                ' directly further down.
                Folder1 = selFolder & Path.DirectorySeparatorChar & "新文件夹" & Path.DirectorySeparatorChar
                If Not Directory.Exists(Folder1) Then
                    Try
                        Directory.CreateDirectory(Folder1) '创建目录
                    Catch ex As Exception
                        ' If the subfolder cannot be created, a message asks the user to run the
                        ' program as administrator, and End closes the whole application.
                        MsgBox("请以管理员身份启动系统！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示")
                        End
                    End Try
                Else
                    ' An existing subfolder is emptied first. Failed deletions are ignored, so any
                    ' file left behind is reported as already existing when its name comes up.
                    For Each K In My.Computer.FileSystem.GetFiles(Folder1)
                        Try
                            System.IO.File.Delete(K) '同步删除
                        Catch ex As Exception
                        End Try
                    Next
                End If
                Dim Str As String = Nothing
                Dim OldList As String = TextBox1.Text
                If OldList = "" Then
                    MsgBox("左边文本框不能为空！", MsgBoxStyle.ApplicationModal)
                    Exit Sub
                ElseIf InStrRev(OldList, ".") <> (OldList.Length - 3) Then
                    MsgBox("左边文本框中无有效的文件名！", MsgBoxStyle.ApplicationModal)
                    Exit Sub
                End If
                Dim OldList1() As String = OldList.Split(vbLf)
                Dim NewList As String = TextBox2.Text
                ' An empty right box always stops here. With more than two old lines it is
                ' reported as empty. Otherwise InStrRev returns 0, which differs from -3, so it is
                ' reported as holding no valid name.
                If NewList = "" Then
                    If OldList1.Length > 2 Then
                        MsgBox("右边文本框不能为空！", MsgBoxStyle.ApplicationModal)
                        Exit Sub
                    ElseIf InStrRev(NewList, ".") <> (NewList.Length - 3) Then
                        MsgBox("右边文本框中无有效的文件名！", MsgBoxStyle.ApplicationModal)
                        Exit Sub
                    End If
                End If
                Dim NewList1() As String = NewList.Split(vbLf)
                Dim fp1, fp2 As String
                ' Only the line counts are compared. Extra new names beyond the old list are
                ' ignored.
                If NewList1.Length < OldList1.Length Then MsgBox("右边文本框中的文件名少于左边！", MsgBoxStyle.ApplicationModal) : Exit Sub
                For i = 0 To OldList1.Length - 1
                    ' Lines are split on LF alone, so a trailing CR from pasted CRLF text is
                    ' removed from each name before use.
                    fp1 = OldList1(i) : fp1 = fp1.Replace(vbCr, "")
                    fp2 = selFolder & Path.DirectorySeparatorChar & fp1
                    fp1 = NewList1(i) : fp1 = fp1.Replace(vbCr, "")
                    fp1 = Folder1 & fp1
                    If System.IO.File.Exists(fp2) Then
                        If Not System.IO.File.Exists(fp1) Then
                            System.IO.File.Copy(fp2, fp1)
                            ' The title shows the 1-based position of the line just copied, not a
                            ' count of successful copies.
                            Me.Text = "已改名：" & (i + 1).ToString & " 个"
                        Else
                            ' A target name already taken in the subfolder is skipped and reported
                            ' with the suffix "-旧文件". A missing source file is reported by its
                            ' bare old name.
                            Str = Str & OldList1(i) & "-旧文件" & vbCrLf
                        End If
                    Else
                        Str = Str & OldList1(i) & vbCrLf
                    End If
                    ' The progress bar scales the loop index to 0..100. Example: with 5 lines, i=2
                    ' gives 100*2/4 = 50.
                    If OldList1.Length > 1 Then ProgressBar1.Value = 100 * i / (OldList1.Length - 1)
                Next
                If Str = Nothing Then
                    MsgBox("改名完成,请在原目录的【新文件夹】中查看！", MsgBoxStyle.ApplicationModal)
                Else
                    MsgBox("改名完成！未成功列表：" & Str, MsgBoxStyle.ApplicationModal)
                End If
            Case "2.汉字取拼音"

                ' Lowercases whatever pinyin text is in TextBox2. Button1_Click enables this only
                ' for the two toneless modes.
                Dim Str As String = TextBox2.Text
                If Str = Nothing Then Exit Sub
                Str = Str.ToLower
                TextBox2.Text = Str
            Case "3.提取文件名"
                Dim Str As String
                ' Only files directly in the folder are listed. The prefix being removed adds a
                ' separator because a dialog-chosen folder has none, so "D:\p\a.txt" becomes
                ' "a.txt".
                Dim files As String() = Directory.GetFiles(selFolder)
                Str = Join(files, vbCrLf)
                Str = Str.Replace(selFolder & Path.DirectorySeparatorChar, "")
                TextBox1.Text = Str
            Case "4.照片裁剪"
                ' If both corners share a row or column (a double-click sets both), W or H is 0
                ' and there is nothing to crop.
                Dim W As Integer = Math.Abs(P1.X - P2.X)
                Dim H As Integer = Math.Abs(P1.Y - P2.Y)
                If W = 0 Or H = 0 Then Exit Sub
                Dim bmp As New Bitmap(W, H)           '新建空白图片，确定大小  
                Dim g As Graphics = Graphics.FromImage(bmp) '声明画布  
                ' The source rectangle starts at the smaller coordinate of each axis, so corners
                ' may be clicked in any order. Example: P1=(120,80) and P2=(20,30) give the
                ' rectangle (20,30) with size 100×50.
                Dim MyRec As New Rectangle(Math.Min(P1.X, P2.X), Math.Min(P1.Y, P2.Y), W, H) '生成所要截取的区域 
                Dim MyRec1 As New Rectangle(0, 0, W, H) '生成所要截取的区域
                ' The selected region of the box-sized image is copied to (0,0) of the new bitmap,
                ' so the crop is measured in displayed pixels, not in the photo's original
                ' resolution.
                g.DrawImage(PictureBox1.Image, MyRec1, MyRec, GraphicsUnit.Pixel) '截取选定的区域  
                Dim M As New IO.MemoryStream '裁剪完毕用方法一
                bmp.Save(M, System.Drawing.Imaging.ImageFormat.Jpeg)
                PictureBox2.Image = Nothing
                PictureBox2.Image = Image.FromStream(M)

                ' selFolder ends in the separator here: "D:\p\a.jpg" → "D:\p\裁剪的-a.jpg".
                Dim FilePath As String = selFolder & "裁剪的-" & Mid(selFile, InStrRev(selFile, Path.DirectorySeparatorChar) + 1)
                Try
                    ' If a file with the target name already exists, nothing is saved and no
                    ' message is shown. ok then stays False, so the corners can still be adjusted.
                    If Not System.IO.File.Exists(FilePath) Then
                        PictureBox2.Image.Save(FilePath, System.Drawing.Imaging.ImageFormat.Jpeg)
                        MsgBox("裁剪后的图片已保存到源文件夹中，名称为：" & FilePath, MsgBoxStyle.ApplicationModal)
                        ' After a successful save, further clicks on the photo are ignored until
                        ' another photo is chosen.
                        ok = True
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.ApplicationModal)
                End Try
                bmp.Dispose() '释放对象  
                g.Dispose()

            Case "5.照片缩放"

                ' Val reads the leading number of each box, and non-numeric text gives 0. A 0 in
                ' one box means that side is derived from the other so the proportions are kept.
                Dim NewWidth As Integer = Val(TextBox1.Text)
                Dim NewHeight As Integer = Val(TextBox2.Text)
                If NewWidth = 0 And NewHeight = 0 Then
                    MsgBox("请在两个文本框中分别输入缩放宽度和高度。若只输入单项，则为比例缩放。", MsgBoxStyle.ApplicationModal)
                    Exit Sub
                End If
                ' Proportional scaling keeps the photo's proportions. A 300×400 photo, width 250 →
                ' height 250*400/300 = 333.
                Dim OldWidth As Integer = PictureBox1.Image.Width
                Dim OldHeight As Integer = PictureBox1.Image.Height
                Dim MySize As New Size
                If NewWidth > 0 And NewHeight > 0 Then
                    MySize = New Size(NewWidth, NewHeight)
                ElseIf NewWidth > 0 And NewHeight = 0 Then
                    MySize = New Size(NewWidth, NewWidth * OldHeight / OldWidth)
                ElseIf NewWidth = 0 And NewHeight > 0 Then
                    ' Height-only example: a 300×400 photo with height 200 gives width 200*300/400
                    ' = 150.
                    MySize = New Size(NewHeight * OldWidth / OldHeight, NewHeight)
                End If
                PictureBox2.Image = Nothing
                ' The Bitmap constructor redraws the whole photo at the new size, stretching it
                ' when both sides were given.
                Dim bm As New Bitmap(PictureBox1.Image, MySize) ' 按比例缩放
                PictureBox2.Image = bm
                ' The scaled copy is written as JPEG next to the source, named "缩放的-" plus the
                ' source file name.
                Dim fp1 As String = selFolder & "缩放的-" & Mid(selFile, InStrRev(selFile, Path.DirectorySeparatorChar) + 1)
                bm.Save(fp1, System.Drawing.Imaging.ImageFormat.Jpeg)
                MsgBox("缩放后的图片已保存到源文件夹中，名称为：" & fp1, MsgBoxStyle.ApplicationModal)

        End Select
    End Sub

    ''' <summary>
    ''' Converts one tone-numbered syllable such as "zhong1" into tone-marked form. The last
    ''' character must be a tone digit from 1 to 5. The rest is split into an initial (sm) and a
    ''' final (ym), and one vowel of the final is replaced by its marked form. Each of the six
    ''' strings holds that vowel's tones 1 to 4 followed by the plain vowel for tone 5, so Mid(...,
    ''' SZ, 1) picks the mark. "v" stands for ü.
    ''' </summary>
    Private Function yspyTozspy(ByVal yspy As String) As String
        Dim yspy1 As String = "āáǎàa"
        Dim yspy2 As String = "ōóǒòo"
        Dim yspy3 As String = "ēéěèe"
        Dim yspy4 As String = "īíǐìi"
        Dim yspy5 As String = "ūúǔùu"
        Dim yspy6 As String = "ǖǘǚǜü"
        Dim SZ As Short
        yspy = yspy.ToLower
        SZ = Int(Mid(yspy, yspy.Length, 1)) '取出声调
        yspy = Mid(yspy, 1, yspy.Length - 1) '取出不带声调的字符串

        Dim sm, ym As String
        sm = Nothing : ym = Nothing
        ' A second letter "h" means a two-letter initial: zh, ch or sh. Any other spelling takes
        ' one letter as the initial.
        If Mid(yspy, 2, 1) = "h" Then
            sm = Mid(yspy, 1, 2)
            ym = Mid(yspy, 3)
        Else
            sm = Mid(yspy, 1, 1)
            ym = Mid(yspy, 2)
        End If
        '单独处理以元音开头的情况
        If InStr("aoeiuv", Mid(sm, 1, 1)) > 0 Then
            sm = "" : ym = yspy
        End If
        Dim yms, yms0 As String
        yms = Nothing : yms0 = Nothing
        ' Within each final, the vowel that receives the mark is fixed per case: for example "iu"
        ' marks u and "ui" marks i. Example: "zhong1" gives the final "ong", so its o becomes the
        ' first entry of yspy2, and the result is "zhōng".
        Select Case ym.Length
            Case 1
                Select Case ym
                    Case "a" : yms = Mid(yspy1, SZ, 1)
                    Case "o" : yms = Mid(yspy2, SZ, 1)
                    Case "e" : yms = Mid(yspy3, SZ, 1)
                    Case "i" : yms = Mid(yspy4, SZ, 1)
                    Case "u" : yms = Mid(yspy5, SZ, 1)
                    Case "v" : yms = Mid(yspy6, SZ, 1)
                End Select
            Case 2
                Select Case ym
                    Case "ei" : yms0 = Mid(yspy3, SZ, 1) : yms = ym.Replace("e", yms0)
                    Case "ui" : yms0 = Mid(yspy4, SZ, 1) : yms = ym.Replace("i", yms0)
                    Case "ao" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "ou" : yms0 = Mid(yspy2, SZ, 1) : yms = ym.Replace("o", yms0)
                    Case "iu" : yms0 = Mid(yspy5, SZ, 1) : yms = ym.Replace("u", yms0)
                    Case "ie" : yms0 = Mid(yspy3, SZ, 1) : yms = ym.Replace("e", yms0)
                    Case "ve" : yms0 = Mid(yspy6, SZ, 1) : yms = ym.Replace("v", yms0)
                    Case "an" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "ai" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "en" : yms0 = Mid(yspy3, SZ, 1) : yms = ym.Replace("e", yms0)
                    Case "ia" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "in" : yms0 = Mid(yspy4, SZ, 1) : yms = ym.Replace("i", yms0)
                    Case "ua" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "uo" : yms0 = Mid(yspy2, SZ, 1) : yms = ym.Replace("o", yms0)
                    Case "vn" : yms0 = Mid(yspy6, SZ, 1) : yms = ym.Replace("v", yms0)
                    Case "un" : yms0 = Mid(yspy5, SZ, 1) : yms = ym.Replace("u", yms0)
                    Case "ue" : yms0 = Mid(yspy3, SZ, 1) : yms = ym.Replace("e", yms0)
                    Case "er" : yms0 = Mid(yspy3, SZ, 1) : yms = ym.Replace("e", yms0)
                End Select
            Case 3
                Select Case ym
                    Case "iao" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "iou" : yms0 = Mid(yspy2, SZ, 1) : yms = ym.Replace("o", yms0)
                    Case "ian" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "ing" : yms0 = Mid(yspy4, SZ, 1) : yms = ym.Replace("i", yms0)
                    Case "ang" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "uai" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "uei" : yms0 = Mid(yspy3, SZ, 1) : yms = ym.Replace("e", yms0)
                    Case "uan" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "uen" : yms0 = Mid(yspy3, SZ, 1) : yms = ym.Replace("e", yms0)
                    Case "ong" : yms0 = Mid(yspy2, SZ, 1) : yms = ym.Replace("o", yms0)
                    Case "eng" : yms0 = Mid(yspy3, SZ, 1) : yms = ym.Replace("e", yms0)
                End Select
            ' Handles finals of four or more letters. Only iang, uang, ueng and iong are listed.
            Case Else
                Select Case ym
                    Case "iang" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "uang" : yms0 = Mid(yspy1, SZ, 1) : yms = ym.Replace("a", yms0)
                    Case "ueng" : yms0 = Mid(yspy3, SZ, 1) : yms = ym.Replace("e", yms0)
                    Case "iong" : yms0 = Mid(yspy2, SZ, 1) : yms = ym.Replace("o", yms0)
                End Select

        End Select

        ' A final not matched by any case leaves yms as Nothing, so only the initial is returned.
        Return sm & yms


    End Function

    ''' <summary>
    ''' Button1 is enabled once TextBox1 holds anything other than empty text or the two listed
    ''' prompts. This is how the pinyin and data check tools become runnable after typing or
    ''' pasting. The pinyin prompt is not among the skipped texts, so assigning it when that tool is
    ''' chosen enables Button1 again.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Select Case TextBox1.Text
            Case Nothing, "此处输入要朗读的文本", "此处粘贴原始数据"
            Case Else
                Button1.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Performs the first step of the selected tool. Both dialogs are built on every click, but
    ''' each tool shows at most one of them.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If ListBox1.SelectedIndex = -1 Then Exit Sub
        ProgressBar1.Value = 0
        Dim toolName As String = ListBox1.Items(ListBox1.SelectedIndex).ToString
        Dim ofd As New OpenFileDialog With {
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures,
            .Multiselect = False,
            .CheckFileExists = True
        }
        Dim fbd As New FolderBrowserDialog With {
            .SelectedPath = "c:\",
            .RootFolder = Environment.SpecialFolder.Desktop,
            .ShowNewFolderButton = True
        }
        Select Case toolName
            Case "PDF转WORD"
            Case "1.文件批量改名"
                fbd.Description = "选择源文件夹"
                If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    selFolder = fbd.SelectedPath
                    Button2.Enabled = True
                End If
            Case "2.汉字取拼音"
                Dim CharYM As String = Nothing '单汉字的拼音
                Dim yspy1 As String
                Dim rs() As String
                Dim str As String = TextBox1.Text
                If str.Length = 0 Then Exit Sub
                ' Input is split on CRLF, and each line yields one output line in rs. Every
                ' character of a line becomes a token followed by a space.
                Dim lines As String() = Split(str, vbCrLf)
                ReDim rs(0 To lines.Length - 1) '多行的字符串数组，每一行对应一个拼音
                Dim yspy As String
                Dim mlist As New ArrayList
                Dim oChar As ChineseChar
                Select Case ListBox2.Items(ListBox2.SelectedIndex).ToString
                    Case "1.拼音首字母"

                        Dim slen As Short
                        ' The local ok here is a loop counter. It hides the field ok only inside
                        ' this block.
                        Dim oj, ok, olen As Short

                        For oj = 0 To lines.Length - 1
                            str = lines(oj)
                            rs(oj) = Nothing
                            slen = str.Length
                            For ok = 1 To slen
                                yspy1 = Mid(str, ok, 1)
                                ' Characters that ChineseChar does not accept are copied through
                                ' unchanged as their own token.
                                If Not ChineseChar.IsValidChar(yspy1) Then rs(oj) = rs(oj) & yspy1 & " " : Continue For
                                oChar = New ChineseChar(yspy1)
                                CharYM = Nothing
                                ' For a character with several readings, the tone digit is
                                ' stripped and readings with the same toneless spelling are kept
                                ' once. Each kept reading contributes its first letter, joined by
                                ' "/". Example: "zhong1" and "zhong4" give just "z", while "hang2"
                                ' and "xing2" give "h/x".
                                If oChar.PinyinCount > 1 Then
                                    mlist.Clear()
                                    olen = oChar.PinyinCount - 1
                                    For i = 0 To olen
                                        yspy = oChar.Pinyins(i).ToString
                                        yspy = Mid(yspy, 1, yspy.Length - 1)
                                        If Not mlist.Contains(yspy) Then
                                            mlist.Add(yspy)
                                            CharYM = CharYM & Mid(yspy, 1, 1) & "/"
                                        End If
                                    Next
                                    ' Drops the trailing "/" left by the loop.
                                    CharYM = Mid(CharYM, 1, CharYM.Length - 1)
                                Else
                                    CharYM = Mid(oChar.Pinyins(0).ToString, 1, 1)
                                End If
                                rs(oj) = rs(oj) & CharYM & " "
                            Next
                            ' Progress is measured per line, not per character. A single-line
                            ' input leaves the bar at 0.
                            If lines.Length > 1 Then ProgressBar1.Value = 100 * oj / (lines.Length - 1)
                        Next
                        Button2.Enabled = True

                    Case "2.全拼(无声调)"
                        Dim slen As Short
                        Dim oj, ok, olen As Short

                        For oj = 0 To lines.Length - 1
                            str = lines(oj)
                            rs(oj) = Nothing
                            slen = str.Length
                            For ok = 1 To slen
                                yspy1 = Mid(str, ok, 1)
                                If Not ChineseChar.IsValidChar(yspy1) Then rs(oj) = rs(oj) & yspy1 & " " : Continue For
                                oChar = New ChineseChar(yspy1)
                                CharYM = Nothing
                                ' Works the same way as the initials mode, but each distinct
                                ' toneless reading is kept whole. Example: "zhong1" and "zhong4"
                                ' give "zhong".
                                If oChar.PinyinCount > 1 Then
                                    mlist.Clear()
                                    olen = oChar.PinyinCount - 1
                                    For i = 0 To olen
                                        yspy = oChar.Pinyins(i).ToString
                                        yspy = Mid(yspy, 1, yspy.Length - 1)
                                        If Not mlist.Contains(yspy) Then
                                            mlist.Add(yspy)
                                            CharYM = CharYM & yspy & "/"
                                        End If
                                    Next
                                    CharYM = Mid(CharYM, 1, CharYM.Length - 1)
                                Else
                                    CharYM = oChar.Pinyins(0).ToString
                                    CharYM = Mid(CharYM, 1, CharYM.Length - 1)
                                End If
                                rs(oj) = rs(oj) & CharYM & " "
                            Next
                            If lines.Length > 1 Then ProgressBar1.Value = 100 * oj / (lines.Length - 1)
                        Next
                        Button2.Enabled = True
                    Case "3.全拼(有声调)"
                        Dim slen As Short
                        Dim oj, ok, olen As Short

                        For oj = 0 To lines.Length - 1
                            str = lines(oj)
                            rs(oj) = Nothing
                            slen = str.Length
                            For ok = 1 To slen
                                yspy1 = Mid(str, ok, 1)
                                If Not ChineseChar.IsValidChar(yspy1) Then rs(oj) = rs(oj) & yspy1 & " " : Continue For
                                oChar = New ChineseChar(yspy1)
                                CharYM = Nothing
                                ' Readings are not deduplicated here, since each one keeps its
                                ' tone. Each is converted with yspyTozspy and joined by "/".
                                If oChar.PinyinCount > 1 Then
                                    olen = oChar.PinyinCount - 1
                                    For i = 0 To olen
                                        yspy = oChar.Pinyins(i).ToString
                                        yspy = yspyTozspy(yspy)
                                        CharYM = CharYM & yspy & "/"
                                    Next
                                    CharYM = Mid(CharYM, 1, CharYM.Length - 1)
                                Else
                                    yspy = oChar.Pinyins(0).ToString
                                    CharYM = yspyTozspy(yspy)
                                End If
                                rs(oj) = rs(oj) & CharYM & " "
                            Next
                            If lines.Length > 1 Then ProgressBar1.Value = 100 * oj / (lines.Length - 1)
                        Next
                        Button2.Enabled = False
                End Select
                ' Output lines are joined with CRLF, in the same order as the input lines.
                TextBox2.Text = Join(rs, vbCrLf)
            Case "3.提取文件名"
                fbd.Description = "选择要提取文件的文件夹"
                If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    selFolder = fbd.SelectedPath
                    Button2.Enabled = True
                End If
            Case "4.照片裁剪"
                ofd.Filter = "jpg Files | *.jpg"
                ofd.Title = "选择源照片文件"
                If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    selFile = ofd.FileName
                    ' Keeps the trailing separator, which the save paths rely on.
                    selFolder = Mid(selFile, 1, InStrRev(selFile, Path.DirectorySeparatorChar))
                    PictureBox1.Image = Image.FromFile(selFile)
                    ' A new photo starts with no corners and nothing to save.
                    P1 = Point.Empty : P2 = Point.Empty
                    Button2.Enabled = False

                End If
                ' Runs even when the dialog is cancelled, so clicks on the current photo are
                ' accepted again.
                ok = False
            Case "5.照片缩放"
                ofd.Filter = "jpg Files | *.jpg"
                ofd.Title = "选择源照片文件"
                If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    selFile = ofd.FileName
                    selFolder = Mid(selFile, 1, InStrRev(selFile, Path.DirectorySeparatorChar))
                    PictureBox1.Image = Image.FromFile(selFile)
                    ' Default target size. Clearing one box switches to proportional scaling.
                    TextBox1.Text = "250"
                    TextBox2.Text = "300"
                    Button2.Enabled = True
                    ' Clicks on PictureBox1 are ignored in the scaling tool.
                    ok = True
                End If

            ' Compares the two pasted lists line by line with exact, case-sensitive matching. Left
            ' lines absent from the right are reported as missing, and right lines absent from the
            ' left as extra. Duplicates are reported once per occurrence. Each side needs at least
            ' 10 lines.
            Case "6.数据核查"
                Dim Str1 As String = TextBox1.Text
                Dim Str2 As String = TextBox2.Text
                Dim List1() As String = Split(Str1, vbCrLf)
                Dim List2() As String = Split(Str2, vbCrLf)
                If List1.Length < 10 Then MsgBox("请在左边文本框中粘贴有效的多行数据列表！", MsgBoxStyle.ApplicationModal) : Exit Sub
                If List2.Length < 10 Then MsgBox("请在右边文本框中粘贴有效的多行数据列表！", MsgBoxStyle.ApplicationModal) : Exit Sub

                Dim ML1 As New ArrayList
                Dim ML2 As New ArrayList
                Dim ST1, ST2, ST3 As String
                For i = 0 To List1.Length - 1
                    ST1 = List1(i)
                    ' Array.IndexOf searches linearly, so the work grows with the product of the
                    ' two list lengths.
                    If Array.IndexOf(List2, ST1) = -1 Then ML1.Add(ST1)
                    ' The first pass fills the bar to 50 and the second from 50 to 100. Example:
                    ' with 10 lines, i=9 gives 50*9/9 = 50.
                    ProgressBar1.Value = 50 * i / (List1.Length - 1)
                Next
                For i = 0 To List2.Length - 1
                    ST1 = List2(i)
                    If Array.IndexOf(List1, ST1) = -1 Then ML2.Add(ST1)
                    ProgressBar1.Value = 50 + 50 * i / (List2.Length - 1)
                Next
                ST2 = Join(ML1.ToArray, vbCrLf)
                ST3 = Join(ML2.ToArray, vbCrLf)
                ' Writing the results fires TextChanged, which enables Button1 again. The next
                ' line disables it, so the report cannot be compared with itself by accident.
                TextBox1.Text = "缺失数据个数：" & ML1.Count & vbCrLf & "缺失数据列表如下：" & vbCrLf & ST2
                TextBox2.Text = "多余数据个数：" & ML2.Count & vbCrLf & "多余数据列表如下：" & vbCrLf & ST3
                Button1.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Changing the pinyin mode only clears the progress bar. The new mode takes effect on the next
    ''' Button1 click.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        ProgressBar1.Value = 0
    End Sub

End Class
