' Rewrites text files in the folder tree named in TextBox1. Button1 puts .htm/.html files
' (CheckBox1) and .txt files (CheckBox2) into ListBox1. For each file that GetTextFileEncode
' classifies as SHIFT_JIS, ASCII or UTF-8, it reads the whole file, replaces every
' case-insensitive match of TextBox2 with TextBox3, and writes the file back in the same encoding.
' Button2 lists .htm/.html files and uses the same detect-read-write path to add an empty alt
' attribute to img tags that lack one. ListBox1 is both the display and the work list, and
' GetTextFileEncode reads the file from disk on each call.
Imports System.IO
Public Class Form1

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clearing first keeps files from an earlier run out of the work list that the loop below
        ' walks.
        ListBox1.Items.Clear()
        '-------------------------------------------------------------------------------
        'グレップする
        '-------------------------------------------------------------------------------
        '-------------------------------------------------------------------------------
        '拡張子htm,html,txtのファイルを取得
        '-------------------------------------------------------------------------------
        Dim fdir As String
        Dim f As String
        Dim ff As String
        Dim ffff As String


        If CheckBox1.Checked = True Then

            ' GetFiles walks every subfolder of the path in TextBox1, and an empty or missing path
            ' makes it throw before anything is listed.
            Dim fiarray() As String = Directory _
                .GetFiles(TextBox1.Text, "*.htm", SearchOption.AllDirectories)
            For Each f In fiarray
                ff = Replace(f, "'", "''")
                fdir = Microsoft.VisualBasic.Left(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) - 1)
                ffff = Mid(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) + 1)
                ListBox1.Items.Add(f)
            Next

            fiarray = Directory _
                .GetFiles(TextBox1.Text, "*.html", SearchOption.AllDirectories)
            For Each f In fiarray
                ff = Replace(f, "'", "''")
                fdir = Microsoft.VisualBasic.Left(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) - 1)
                ffff = Mid(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) + 1)
                ListBox1.Items.Add(f)
            Next
        End If


        If CheckBox2.Checked = True Then
            Dim fiarray() As String = Directory _
                 .GetFiles(TextBox1.Text, "*.txt", SearchOption.AllDirectories)
            For Each f In fiarray
                ff = Replace(f, "'", "''")
                fdir = Microsoft.VisualBasic.Left(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) - 1)
                ffff = Mid(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) + 1)
                ListBox1.Items.Add(f)
            Next
        End If

        For Each li As Object In ListBox1.Items
            Debug.WriteLine(GetTextFileEncode(li.ToString))
            ' Only SHIFT_JIS, ASCII (read and saved as Shift_JIS, which keeps its bytes) and UTF-8
            ' files are rewritten. JIS, EUC, UNICODE and undetected files are left as they are.
            ' Each call to GetTextFileEncode reads the whole file again.
            If GetTextFileEncode(li.ToString) = "SHIFT_JIS" OrElse GetTextFileEncode(li.ToString) = "ASCII" Then

                '文字列に置換
                Dim sr As New System.IO.StreamReader(li.ToString, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim hoge As String = sr.ReadToEnd
                ' The reader is closed before the StreamWriter below reopens the same path for
                ' overwriting.
                sr.Close()
                '検索対象文字列置換後文字列（文字コード指定）
                hoge = Replace(hoge, TextBox2.Text, TextBox3.Text, , -1, vbTextCompare)

                ' The Replace above matches TextBox2 case-insensitively (vbTextCompare) from the
                ' first character and replaces every match (count -1), and an empty TextBox2
                ' leaves the text unchanged. Append False truncates, so the file is rewritten even
                ' when nothing matched.
                Dim sw As New System.IO.StreamWriter(li.ToString, False, System.Text.Encoding.GetEncoding("shift_jis"))
                sw.Write(hoge)
                sw.Close()

            ElseIf GetTextFileEncode(li.ToString) = "UTF-8" Then
                '文字列に置換
                Dim sr As New System.IO.StreamReader(li.ToString, System.Text.Encoding.GetEncoding("UTF-8"))
                Dim hoge As String = sr.ReadToEnd
                sr.Close()
                '検索対象文字列置換後文字列（文字コード指定）
                hoge = Replace(hoge, TextBox2.Text, TextBox3.Text, , -1, vbTextCompare)

                ' Writing with GetEncoding("UTF-8") emits a byte order mark, so a UTF-8 file that
                ' had none gains one, while the reader above skips a mark that is present.
                Dim sw As New System.IO.StreamWriter(li.ToString, False, System.Text.Encoding.GetEncoding("UTF-8"))
                sw.Write(hoge)
                sw.Close()
            End If
        Next
        ' Reached only when every listed file was handled, because an I/O error on any file ends
        ' the handler first.
        MsgBox("done")
    End Sub

    '=============================================================================
    'GetTextFileEncodeメソッド
    '
    '機能：テキストファイルの文字コードを調べる
    '
    '引数：fname ... ファイル名
    '
    '戻値：判別した文字コード名
    '      JIS      ：ISO-2022-JP(JIS)
    '      EUC      ：EUC-JP
    '      SHIFT_JIS：Shift JIS
    '      UTF-8    ：UTF-8
    '      ASCII    ：アスキー文字のみ（判別不能）
    '      UNICODE  ：Unicode（バイナリ）
    '      null     ：上記以外
    '=============================================================================
    Public Shared Function GetTextFileEncode(ByVal fname As String) As String

        '高速化のため判定は数字で行う
        Dim b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte
        'ファイルをバイナリ配列として読み込む
        Dim fs As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
        ' A zero-length file gives bs(-1), an empty array, so every scan below does nothing. A
        ' length beyond Integer range throws in CInt.
        Dim bs(CInt(fs.Length - 1)) As Byte
        fs.Read(bs, 0, bs.Length)
        fs.Close()

        '上位バイトで単純に判別できる場合

        Dim i As Integer
        Dim bUnicode As Boolean
        bUnicode = False
        ' Any byte from 0x00 to 0x06, 0x7F or 0xFF marks the data as not plain text. A 0x00
        ' followed by a byte up to 0x7F returns UNICODE at once; for example, 41 00 42 00 returns
        ' at index 1. Marked bytes without that pairing lead to Nothing below.
        For i = 0 To bs.Length - 1
            b1 = bs(i)
            If b1 <= &H6 OrElse b1 = &H7F OrElse b1 = &HFF Then
                bUnicode = True
                If b1 = &H0 AndAlso i < bs.Length - 1 AndAlso _
                bs(i + 1) <= &H7F Then
                    Return "UNICODE"
                End If
            End If

        Next


        If bUnicode = True Then
            Return Nothing
        End If


        'ASCII
        Dim bAscii As Boolean = True
        ' The file is ASCII only if every byte is below 0x80 and none is ESC (0x1B), so any ESC
        ' byte sends the file on to the JIS check.
        For i = 0 To bs.Length - 1
            b1 = bs(i)
            If b1 <> &H1B AndAlso b1 < &H80 Then
                Continue For
            Else
                bAscii = False
                Exit For
            End If
        Next
        ' An empty file skips both loops and comes back as "ASCII".
        If bAscii = True Then
            Return "ASCII"
        End If
        'JIS
        For i = 0 To bs.Length - 3
            b1 = bs(i)
            b2 = bs(i + 1)
            b3 = bs(i + 2)

            If b1 = &H1B Then
                If b2 = &H24 AndAlso b3 = &H40 Then
                    Return "JIS"

                ElseIf b2 = &H24 AndAlso b3 = &H42 Then
                    Return "JIS"
                ElseIf b2 = &H28 AndAlso (b3 = &H42 OrElse b3 = &H4A) Then
                    Return "JIS"

                ElseIf b2 = &H28 AndAlso b3 = &H49 Then
                    Return "JIS"

                ElseIf i < bs.Length - 3 Then
                    b4 = bs(i + 3)
                    If b2 = &H24 AndAlso b3 = &H28 AndAlso b4 = &H44 Then
                        Return "JIS"
                        'JIS	ESC$(D
                    ElseIf i < bs.Length - 5 AndAlso _
                    b2 = &H26 AndAlso b3 = &H40 AndAlso b4 = &H1B _
                    AndAlso bs(i + 4) = &H24 AndAlso bs(i + 5) = &H42 Then
                        Return "JIS"
                    End If
                End If
            End If
        Next

        ' Each counter is filled by its own pass over the same bytes, and each pass skips past the
        ' characters it matches, so one byte can count toward several encodings.
        Dim sjisCount As Integer = 0
        Dim eucCount As Integer = 0
        Dim utf8Count As Integer = 0
        '文字列の調査
        '上位バイトによって文字コードのアタリをつけ、それぞれカウントする
        Dim j As Integer
        ' Changing i inside the For loop makes Next step past the trail byte of a matched pair.
        For i = 0 To bs.Length - 2
            b1 = bs(i)
            b2 = bs(i + 1)

            If &H81 <= b1 AndAlso b1 <= &H9F OrElse _
                &HE0 <= b1 AndAlso b1 <= &HFC Then
                'SJIS漢字の1バイト目の範囲である場合
                If &H40 <= b2 AndAlso b2 <= &H7E OrElse
                    &H80 <= b2 AndAlso b2 <= &HFC Then
                    'SJIS漢字の2バイト目の範囲内である場合
                    sjisCount += 2
                    i += 1
                End If

            End If
        Next
        ' The two-byte forms are tried first, and the three-byte 0x8F form is checked only when
        ' neither matched and two more bytes remain.
        For i = 0 To bs.Length - 2
            b1 = bs(i)
            b2 = bs(i + 1)
            If &HA1 <= b1 AndAlso b1 <= &HFE AndAlso _
                &HA1 <= b2 AndAlso b2 <= &HFE Then
                'EUC漢字の1バイト目、2バイト目の範囲内である場合
                eucCount += 2
                i += 1

            ElseIf b1 = &H8E AndAlso &HA1 <= b2 AndAlso _
                b2 <= &HDF Then
                'EUC半角カナの1バイト目、2バイト目の範囲内である場合
                eucCount += 2
                i += 1

            ElseIf i < bs.Length - 2 Then
                '次は3バイト文字の判定
                b3 = bs(i + 2)
                If b1 = &H8F AndAlso &HA1 <= b2 AndAlso b2 <= &HFE AndAlso
                    &HA1 <= b3 AndAlso b3 <= &HFE Then
                    'EUC補助漢字の1、2、3バイト目の範囲内である場合
                    eucCount += 3
                    i += 2

                End If
            End If
        Next
        ' Only two- and three-byte UTF-8 forms are counted, so longer sequences add nothing.
        For j = 0 To bs.Length - 2
            b1 = bs(j)
            b2 = bs(j + 1)

            If &HC0 <= b1 AndAlso b1 <= &HDF AndAlso _
                &H80 <= b2 AndAlso b2 <= &HBF Then
                'UTF-8の2バイト文字の1バイト目、2バイト目の範囲内である場合
                utf8Count += 2
                j += 1

            ElseIf j < bs.Length - 2 Then
                '次は3バイト文字の判定
                b3 = bs(j + 2)
                If &HE0 <= b1 AndAlso b1 <= &HEF AndAlso _
                    &H80 <= b2 AndAlso b2 <= &HBF AndAlso
                    &H80 <= b3 AndAlso b3 <= &HBF Then
                    'UTF-8の3バイト文字の1、2、3バイト目の範囲内である場合
                    utf8Count += 3
                    j += 2
                End If
            End If
        Next
        ' Only a strictly greatest count wins, so a tie for the top or all counts at zero falls
        ' through to Nothing. Example: "あ" in UTF-8 is E3 81 82. The SJIS pass takes E3 81 as a
        ' pair (2), the EUC pass finds nothing (0), and the UTF-8 pass takes all three bytes (3),
        ' so the result is UTF-8.
        If eucCount > sjisCount AndAlso eucCount > utf8Count Then
            Return "EUC"
        ElseIf sjisCount > eucCount AndAlso sjisCount > utf8Count Then
            Return "SHIFT_JIS"
        ElseIf utf8Count > eucCount AndAlso utf8Count > sjisCount Then
            Return "UTF-8"
        End If
        Return Nothing
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Unlike Button1, this ignores the check boxes and always lists the .htm and .html files.
        ListBox1.Items.Clear()
        Dim fiarray() As String = Directory _
                                .GetFiles(TextBox1.Text, "*.htm", SearchOption.AllDirectories)
        '-------------------------------------------------------------------------------
        '拡張子htm,htmlのファイルを取得
        '-------------------------------------------------------------------------------
        Dim fdir As String
        Dim f As String
        Dim ff As String
        Dim ffff As String
        Dim sr As StreamReader
        Dim buff As String


        Dim startcount As Integer

        For Each f In fiarray
            ff = Replace(f, "'", "''")
            fdir = Microsoft.VisualBasic.Left(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) - 1)
            ffff = Mid(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) + 1)
            ListBox1.Items.Add(f)
        Next

        fiarray = Directory _
            .GetFiles(TextBox1.Text, "*.html", SearchOption.AllDirectories)

        For Each f In fiarray
            ff = Replace(f, "'", "''")
            fdir = Microsoft.VisualBasic.Left(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) - 1)
            ffff = Mid(ff, InStrRev(ff, IO.Path.DirectorySeparatorChar) + 1)

            ListBox1.Items.Add(f)
        Next

        For Each lb As Object In ListBox1.Items

            Debug.WriteLine(GetTextFileEncode(lb.ToString))

            ' Only SHIFT_JIS, ASCII and UTF-8 files are read in their encoding. The same test is
            ' repeated before writing, and because the file is not changed in between, it gives
            ' the same answer.
            If GetTextFileEncode(lb.ToString) = "SHIFT_JIS" OrElse GetTextFileEncode(lb.ToString) = "ASCII" Then
                sr = New StreamReader(lb.ToString, System.Text.Encoding.GetEncoding("shift_jis")) '読み込み
                buff = sr.ReadToEnd '全行を読み込み
                sr.Close()
            ElseIf GetTextFileEncode(lb.ToString) = "UTF-8" Then
                sr = New StreamReader(lb.ToString, System.Text.Encoding.GetEncoding("UTF-8"))
                buff = sr.ReadToEnd '全行を読み込み
                sr.Close()
            End If
            ' Split is case-sensitive, so only the exact lowercase "<img src=" starts a piece.
            ' Piece 0 is the text before the first tag, and startcount makes the loop skip it.
            Dim bufftemp() As String = Split(buff, "<img src=")
            startcount = 0
            Debug.WriteLine(UBound(bufftemp))

            For Each str As String In bufftemp

                If startcount = 1 Then

                    ' Each later piece is cut after its first ">" to get the rest of the tag. For
                    ' example, the piece "a.png">text becomes "a.png">, is rebuilt as <img
                    ' src="a.png">, and is replaced by <img alt="" src="a.png">. Replace changes
                    ' every identical tag in buff at once, so a repeat of the same tag finds
                    ' nothing left to replace.
                    str = Microsoft.VisualBasic.Left(str, InStr(str, ">"))
                    If InStr(str, "alt=""") = 0 Then
                        str = "<img src=" & str
                        buff = Replace(buff, str, Replace(str, "<img src=", "<img alt="""" src="))
                        Debug.WriteLine(str)
                    End If

                End If
                startcount = 1
            Next

            ' The write branch mirrors the read branch, so only files read as SHIFT_JIS, ASCII or
            ' UTF-8 are written back, each in the encoding it was read with.
            If GetTextFileEncode(lb.ToString) = "SHIFT_JIS" OrElse GetTextFileEncode(lb.ToString) = "ASCII" Then
                Dim sw As New System.IO.StreamWriter(lb.ToString, False, System.Text.Encoding.GetEncoding("shift_jis"))
                sw.Write(buff)
                sw.Close()
            ElseIf GetTextFileEncode(lb.ToString) = "UTF-8" Then
                Dim sw As New System.IO.StreamWriter(lb.ToString, False, System.Text.Encoding.GetEncoding("UTF-8"))
                sw.Write(buff)
                sw.Close()

            End If
        Next
        MsgBox("done")

    End Sub

End Class
