' Stand-in for ChineseChar of Microsoft Visual Studio International Pack (ChnCharInfo), which no
' registry serves. Only the members Form1 calls. The readings come from Unihan_Readings.txt.bz2 of
' Debian's package unicode-data.
Namespace Microsoft.International.Converters.PinYinConverter
    ''' <summary>
    ''' One Chinese character and its readings: upper-case letters, ü as V, then the tone digit
    ''' 1–5 (5 = neutral tone). 中 → ZHONG1, ZHONG4. 的 → DE5, DI4, DI2.
    ''' </summary>
    Public Class ChineseChar
        Const UnihanFile As String = "/usr/share/unicode/Unihan_Readings.txt.bz2"
        ' A character's kMandarin values come first, then kHanyuPinyin, then kXHC1983.
        Shared ReadOnly Fields() As String = {"kMandarin", "kHanyuPinyin", "kXHC1983"}
        Shared table As Dictionary(Of Char, List(Of String))
        ReadOnly list As List(Of String)

        ''' <summary>
        ''' Throws NotSupportedException for a character with no reading (Latin letter, digit,
        ''' space, punctuation).
        ''' </summary>
        Public Sub New(ch As Char)
            If Not GetTable().TryGetValue(ch, list) Then Throw New NotSupportedException("不是汉字：" & ch)
        End Sub

        ''' <summary>
        ''' False for a character with no reading, which New would refuse.
        ''' </summary>
        Public Shared Function IsValidChar(ch As Char) As Boolean
            Return GetTable().ContainsKey(ch)
        End Function

        Public ReadOnly Property PinyinCount As Short
            Get
                Return list.Count
            End Get
        End Property

        Public ReadOnly Property Pinyins As ReadOnlyCollection(Of String)
            Get
                Return list.AsReadOnly
            End Get
        End Property

        ' Read once, on first use, and shared.
        Private Shared Function GetTable() As Dictionary(Of Char, List(Of String))
            SyncLock Fields
                If table IsNot Nothing Then Return table
                Dim found As New Dictionary(Of Char, List(Of String)())
                Using reader As New StreamReader(New BZip2InputStream(File.OpenRead(UnihanFile)), Encoding.UTF8)
                    Do
                        Dim line As String = reader.ReadLine
                        If line Is Nothing Then Exit Do
                        ' "U+4E2D	kXHC1983	1494.100:zhōng 1501.040:zhòng"
                        Dim parts() As String = line.Split(ControlChars.Tab)
                        If parts.Length <> 3 Then Continue Do
                        Dim field As Integer = Array.IndexOf(Fields, parts(1))
                        Dim code As Integer = Convert.ToInt32(parts(0).Substring(2), 16)
                        If field < 0 OrElse code > &HFFFF Then Continue Do
                        Dim ch As Char = ChrW(code)
                        If Not found.ContainsKey(ch) Then found(ch) = New List(Of String)() {New List(Of String), New List(Of String), New List(Of String)}
                        For Each entry As String In parts(2).Split(" "c)
                            found(ch)(field).AddRange(entry.Substring(entry.LastIndexOf(":"c) + 1).Split(","c).Select(AddressOf Numbered))
                        Next
                    Loop
                End Using
                table = New Dictionary(Of Char, List(Of String))
                For Each pair In found
                    table(pair.Key) = pair.Value.SelectMany(Function(l) l).Distinct.ToList
                Next
                Return table
            End SyncLock
        End Function

        ' "zhòng" → "ZHONG4", "lǜ" → "LV4", "de" → "DE5".
        Private Shared Function Numbered(reading As String) As String
            Dim tone As Integer = 5
            Dim sb As New StringBuilder
            For Each c As Char In reading.Normalize(NormalizationForm.FormD)
                Select Case c
                    Case ChrW(&H304) : tone = 1
                    Case ChrW(&H301) : tone = 2
                    Case ChrW(&H30C) : tone = 3
                    Case ChrW(&H300) : tone = 4
                    Case ChrW(&H308) : sb.Length -= 1 : sb.Append("V"c)
                    Case ChrW(&H302)
                    Case Else : sb.Append(Char.ToUpperInvariant(c))
                End Select
            Next
            Return sb.ToString & tone
        End Function
    End Class
End Namespace
