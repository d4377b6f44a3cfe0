' Every test opens Form1 as the program does: one form at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user does: pick a tool in ListBox1, fill the text boxes, click the buttons,
''' read the text boxes. Each test gets its own form, closed after it.
''' </summary>
Public Class Form1Tests
    Implements IDisposable
    ReadOnly form As New zmgj.Form1
    ReadOnly folder As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)

    Public Sub New()
        form.Show()
        Application.DoEvents()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' Sets a field as Button1_Click does after its folder or file dialog, which is modal.
    ''' </summary>
    Private Sub Chosen(field As String, value As Object)
        GetType(zmgj.Form1).GetField(field, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, value)
    End Sub

    ''' <summary>
    ''' A 300×400 photo in the test folder, white on the left half and black on the right, chosen
    ''' with Button1 of tool 4 or 5: the path goes in its photo dialog's name box, then Open.
    ''' </summary>
    Private Sub ChosenPhoto(name As String)
        Dim file As String = Path.Combine(folder, name)
        Using bmp As New Bitmap(300, 400), g As Graphics = Graphics.FromImage(bmp)
            g.FillRectangle(Brushes.White, 0, 0, 150, 400)
            bmp.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
        Answering("Button1", Sub(box)
                                 box.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                 box.AcceptButton.PerformClick()
                             End Sub)
    End Sub

    ''' <summary>
    ''' A mouse press on PictureBox1 at (x, y).
    ''' </summary>
    Private Sub Press(x As Integer, y As Integer)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl("PictureBox1"), {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Private Function Ctl(name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    Private Sub Pick(tool As String)
        CType(Ctl("ListBox1"), ListBox).SelectedItem = tool
    End Sub

    ''' <summary>
    ''' Clicks a button. A dialog it opens is modal: a Forms Timer hands it to answer.
    ''' </summary>
    Private Sub Answering(button As String, answer As Action(Of Form))
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If box IsNot form Then answer(box)
                                   Next
                               End Sub
            t.Start()
            CType(Ctl(button), Button).PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' Clicks a button and returns the texts of the MsgBoxes it opens, each closed.
    ''' </summary>
    Private Function Click(button As String) As List(Of String)
        Dim texts As New List(Of String)
        Answering(button, Sub(box)
                              texts.Add(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                              box.Close()
                          End Sub)
        Return texts
    End Function

    ''' <summary>
    ''' Tool 2 on the text, in the mode at that index of ListBox2: the result in TextBox2.
    ''' </summary>
    Private Function Pinyin(text As String, mode As Integer) As String
        Pick("2.汉字取拼音")
        Ctl("TextBox1").Text = text
        CType(Ctl("ListBox2"), ListBox).SelectedIndex = mode
        Click("Button1")
        Return Ctl("TextBox2").Text
    End Function

    <Fact>
    Public Sub StartShowsTheSixTools()
        Assert.True(form.Visible)
        Assert.Equal({"1.文件批量改名", "2.汉字取拼音", "3.提取文件名", "4.照片裁剪", "5.照片缩放", "6.数据核查"},
                     CType(Ctl("ListBox1"), ListBox).Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub RenameCopiesIntoNewFolder()
        Pick("1.文件批量改名")
        For Each name In {"a.txt", "b.txt", "c.txt"}
            File.WriteAllText(Path.Combine(folder, name), name)
        Next
        Chosen("selFolder", folder)
        Ctl("Button2").Enabled = True
        Ctl("TextBox1").Text = "a.txt" & vbCrLf & "x.txt" & vbCrLf & "b.txt"
        Ctl("TextBox2").Text = "A1.txt" & vbCrLf & "X1.txt" & vbCrLf & "B1.txt"
        Assert.Equal("改名完成！未成功列表：x.txt", Click("Button2").Single.TrimEnd)
        Dim copies As String = Path.Combine(folder, "新文件夹")
        Assert.Equal({"A1.txt", "B1.txt"}, Directory.GetFiles(copies).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal("a.txt", File.ReadAllText(Path.Combine(copies, "A1.txt")))
        Assert.Equal("b.txt", File.ReadAllText(Path.Combine(copies, "B1.txt")))
        Assert.Equal({"a.txt", "b.txt", "c.txt"}, Directory.GetFiles(folder).Select(Function(f) File.ReadAllText(f)).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub RenameWithAnEmptyOrShortListCopiesNothing()
        Pick("1.文件批量改名")
        File.WriteAllText(Path.Combine(folder, "a.txt"), "a")
        Chosen("selFolder", folder)
        Ctl("Button2").Enabled = True
        Ctl("TextBox1").Text = ""
        Assert.Equal({"左边文本框不能为空！"}, Click("Button2"))
        Ctl("TextBox1").Text = "a.txt"
        Ctl("TextBox2").Text = ""
        Assert.Equal({"右边文本框中无有效的文件名！"}, Click("Button2"))
        Ctl("TextBox1").Text = "a.txt" & vbCrLf & "b.txt"
        Ctl("TextBox2").Text = "A1.txt"
        Assert.Equal({"右边文本框中的文件名少于左边！"}, Click("Button2"))
        Assert.Empty(Directory.GetFiles(Path.Combine(folder, "新文件夹")))
    End Sub

    <Fact>
    Public Sub FileNamesOfAFolder()
        Pick("3.提取文件名")
        File.WriteAllText(Path.Combine(folder, "a.txt"), "")
        File.WriteAllText(Path.Combine(folder, "b.doc"), "")
        Chosen("selFolder", folder)
        Ctl("Button2").Enabled = True
        Click("Button2")
        Assert.Equal({"a.txt", "b.doc"}, Split(Ctl("TextBox1").Text, vbCrLf).OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub CropSavesTheRegionBetweenTwoClicks()
        Pick("4.照片裁剪")
        ' Ignored: no photo yet.
        Press(10, 20)
        ChosenPhoto("p.jpg")
        ' The lower-right corner first. The region lies in the white half of the box.
        Press(60, 100)
        Press(10, 20)
        Click("Button2")
        Using saved As New Bitmap(Path.Combine(folder, "裁剪的-p.jpg"))
            Assert.Equal(New Size(50, 80), saved.Size)
            Assert.True(saved.GetPixel(45, 75).G > 200)
        End Using
    End Sub

    <Fact>
    Public Sub CropOfANewPhotoNeedsTwoNewCorners()
        Pick("4.照片裁剪")
        ChosenPhoto("p.jpg")
        Press(10, 20)
        Press(60, 100)
        ChosenPhoto("q.jpg")
        Assert.False(Ctl("Button2").Enabled)
        ' A double-click sets both corners at one point: nothing to crop.
        Press(30, 30)
        Press(30, 30)
        Click("Button2")
        Assert.False(File.Exists(Path.Combine(folder, "裁剪的-q.jpg")))
    End Sub

    <Fact>
    Public Sub ScaleToAWidthKeepsThePhotoProportions()
        Pick("5.照片缩放")
        ChosenPhoto("p.jpg")
        Ctl("TextBox1").Text = "100"
        Ctl("TextBox2").Text = ""
        Click("Button2")
        Using saved As Image = Image.FromFile(Path.Combine(folder, "缩放的-p.jpg"))
            Assert.Equal(New Size(100, 133), saved.Size)
        End Using
    End Sub

    <Fact>
    Public Sub PinyinInItsThreeModesAndLowerCase()
        Assert.Equal("Z G ", Pinyin("中国", 0))
        Assert.Equal("ZHONG GUO ", Pinyin("中国", 1))
        Click("Button2")
        Assert.Equal("zhong guo ", Ctl("TextBox2").Text)
        Assert.Equal("zhōng/zhòng guó ", Pinyin("中国", 2))
    End Sub

    <Fact>
    Public Sub PinyinWithTonesMarksTheRightVowel()
        Assert.Equal("yún xué guì niú ", Pinyin("云学贵牛", 2))
    End Sub

    <Fact>
    Public Sub PinyinKeepsWhatIsNotChinese()
        Assert.Equal("Z a 1 ", Pinyin("中a1", 0))
        Assert.Equal("ZHONG a 1 ", Pinyin("中a1", 1))
        Assert.Equal("zhōng/zhòng a 1 ", Pinyin("中a1", 2))
    End Sub

    <Fact>
    Public Sub PinyinOfEmptyTextLeavesTheResult()
        Pick("2.汉字取拼音")
        Ctl("TextBox2").Text = "ZHONG "
        Ctl("TextBox1").Text = ""
        Click("Button1")
        Assert.Equal("ZHONG ", Ctl("TextBox2").Text)
    End Sub

    <Fact>
    Public Sub PinyinGivesOneResultPerLine()
        Assert.Equal("ZHONG GUO " & vbCrLf & "XUE ", Pinyin("中国" & vbCrLf & "学", 1))
    End Sub

    <Fact>
    Public Sub DataCheckListsMissingAndExtraValues()
        Pick("6.数据核查")
        Ctl("TextBox1").Text = "1" & vbCrLf & "2" & vbCrLf & "3" & vbCrLf & "4" & vbCrLf & "5" & vbCrLf & "6" & vbCrLf & "7" & vbCrLf & "8" & vbCrLf & "9" & vbCrLf & "10"
        Ctl("TextBox2").Text = "9" & vbCrLf & "3" & vbCrLf & "11" & vbCrLf & "1" & vbCrLf & "7" & vbCrLf & "5" & vbCrLf & "2" & vbCrLf & "8" & vbCrLf & "4" & vbCrLf & "6"
        Click("Button1")
        Assert.Equal("缺失数据个数：1" & vbCrLf & "缺失数据列表如下：" & vbCrLf & "10", Ctl("TextBox1").Text)
        Assert.Equal("多余数据个数：1" & vbCrLf & "多余数据列表如下：" & vbCrLf & "11", Ctl("TextBox2").Text)
    End Sub

    <Fact>
    Public Sub DataCheckOfAShortListComparesNothing()
        Pick("6.数据核查")
        Ctl("TextBox1").Text = "1" & vbCrLf & "2"
        Assert.Equal({"请在左边文本框中粘贴有效的多行数据列表！"}, Click("Button1"))
        Assert.Equal("1" & vbCrLf & "2", Ctl("TextBox1").Text)
    End Sub
End Class
