' Every test opens Form1 as the program does: one form at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user does: pick a tool in ListBox1, fill the text boxes, click the buttons,
''' read the text boxes. Each test gets its own form, closed after it.
''' </summary>
Public Class Form1Tests
    Implements IDisposable
    ReadOnly form As New zmgj.Form1

    Public Sub New()
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    Private Function Ctl(name As String) As Control
        Return form.Controls.Find(name, True)(0)
    End Function

    Private Sub Pick(tool As String)
        CType(Ctl("ListBox1"), ListBox).SelectedItem = tool
    End Sub

    ''' <summary>
    ''' Clicks a button. A MsgBox it opens is modal: a Forms Timer reads its text and closes it.
    ''' </summary>
    Private Function Click(button As String) As List(Of String)
        Dim texts As New List(Of String)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).ToList
                                       If box Is form Then Continue For
                                       texts.Add(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                       box.Close()
                                   Next
                               End Sub
            t.Start()
            CType(Ctl(button), Button).PerformClick()
        End Using
        Return texts
    End Function

    <Fact>
    Public Sub StartShowsTheSixTools()
        Assert.True(form.Visible)
        Assert.Equal({"1.文件批量改名", "2.汉字取拼音", "3.提取文件名", "4.照片裁剪", "5.照片缩放", "6.数据核查"},
                     CType(Ctl("ListBox1"), ListBox).Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub PinyinInItsThreeModesAndLowerCase()
        Pick("2.汉字取拼音")
        Ctl("TextBox1").Text = "中国"
        Dim modes As ListBox = Ctl("ListBox2")
        modes.SelectedIndex = 0
        Click("Button1")
        Assert.Equal("Z G ", Ctl("TextBox2").Text)
        modes.SelectedIndex = 1
        Click("Button1")
        Assert.Equal("ZHONG GUO ", Ctl("TextBox2").Text)
        Click("Button2")
        Assert.Equal("zhong guo ", Ctl("TextBox2").Text)
        modes.SelectedIndex = 2
        Click("Button1")
        Assert.Equal("zhōng/zhòng guó ", Ctl("TextBox2").Text)
    End Sub

    <Fact>
    Public Sub PinyinWithTonesMarksFinalsUnAndUe()
        Pick("2.汉字取拼音")
        Ctl("TextBox1").Text = "云学"
        CType(Ctl("ListBox2"), ListBox).SelectedIndex = 2
        Click("Button1")
        Assert.Equal("yún xué ", Ctl("TextBox2").Text)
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
        Pick("2.汉字取拼音")
        Ctl("TextBox1").Text = "中国" & vbCrLf & "学"
        CType(Ctl("ListBox2"), ListBox).SelectedIndex = 1
        Click("Button1")
        Assert.Equal("ZHONG GUO " & vbCrLf & "XUE ", Ctl("TextBox2").Text)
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
