' Recovers text-message records from a phone's database, journal or image file by scanning its raw
' bytes, and writes them as text reports into a chosen folder. The click handlers fill the form
' fields yuanwj (source path), bcml (output folder), kzm (report name suffix) and sjlb (carrier
' label), then call one extraction routine, so a source and a folder must be picked first. Every
' routine reads the whole source into a byte array and uses the FileStream's Position as a cursor.
' FindText, FindHex and their reverse forms search from that cursor without moving it. sms_yljq,
' sms_dxjq and sms_all decode six big-endian time bytes through a scratch file and stime, while
' sms_blall and sms_sdzd only count matches; each run appends a footer to its report and closes
' its streams.
Imports System.IO
Imports System.Text
Public Class Form_main
    ''' <summary>
    ''' Path of the source file to scan. Only Button_openwj sets it, and every extraction routine
    ''' opens it afresh.
    ''' </summary>
    Private yuanwj As String
    ''' <summary>
    ''' Output folder, set by Button_bcml. The run buttons and the folder button compare it with an
    ''' empty string, which also catches the unset value because VB's = treats Nothing as equal to
    ''' "". The scratch file for time decoding is created here too.
    ''' </summary>
    Private bcml As String
    ''' <summary>
    ''' Report name suffix, set by each run button just before it calls a routine. The targeted
    ''' routines put the entered number in front of it, while sms_all and sms_blall use it alone as
    ''' the file name.
    ''' </summary>
    Private kzm As String
    ''' <summary>
    ''' Carrier label written into the footer by the two exact-number routines; only
    ''' Button_zdhm_Click sets it.
    ''' </summary>
    Private sjlb As String
    '时间转换
    Private Function stime(ByVal shijianchuo As Long) As DateTime
        ' Treats the value as milliseconds since the Unix epoch, drops the remainder with integer
        ' division and adds the seconds to a base eight hours past midnight, so times come out at
        ' a fixed UTC+8. Example: 90500 gives 90 seconds, which is 8:01:30 AM on the base day.
        Return DateAdd(DateInterval.Second, shijianchuo \ 1000, #1/1/1970 8:00:00 AM#)
    End Function
    'ascii和正向找内容
    Private Function FindText(ByVal fs As FileStream, ByVal filebyte As Byte(), ByVal mybyte As Byte()) As Long
        ' Naive forward search over filebyte for mybyte. It starts at fs.Position, never moves it,
        ' and returns the array index where the first full match begins. Callers pass the whole
        ' file read into memory, so fs.Length is also the array length, and lasti is the last
        ' start whose window still fits. Example: bytes "ab13x" with pattern "13" from Position 0
        ' try starts 0 to 3 and return 2.
        Dim mybyte_length As Integer = mybyte.Length
        Dim starti As Integer = fs.Position
        Dim indexnum As Long = 0
        Dim hitnum As Integer = 0
        Dim lasti As Integer = fs.Length - mybyte_length
        Dim templaj As Long
        For i As Integer = starti To lasti
            templaj = i
            ' Every byte of the window is compared without stopping early; only a hit count equal
            ' to the pattern length counts as a match.
            For j As Integer = 0 To mybyte_length - 1
                If filebyte(templaj) = mybyte(j) Then
                    hitnum += 1
                End If
                templaj += 1
            Next
            If hitnum = mybyte_length Then
                FindText = i
                Exit Function
            Else
                indexnum += 1
                hitnum = 0
            End If
        Next
        ' Every window tried missed, or none fit before the end: indexnum is then at least the
        ' number of windows, and -1 is returned.
        If indexnum >= fs.Length - mybyte_length - fs.Position + 1 Then
            FindText = -1
        Else

        End If
    End Function
    'ascii和反向找内容
    Private Function rFindText(ByVal fs As FileStream, ByVal filebyte As Byte(), ByVal mybyte As Byte()) As Long
        ' Backward twin of FindText. Each window ends at i, starting from the byte just before
        ' fs.Position, so a match must lie wholly before the cursor, and the match's first byte is
        ' returned. Example: Position 10 and a 2-byte pattern found at 6 and 7: i runs 9, 8, 7,
        ' and 7 - 2 + 1 = 6 is returned. Position is not moved.
        Dim mybyte_length As Integer = mybyte.Length
        Dim starti As Integer = fs.Position - 1
        Dim indexnum As Long = 0
        Dim hitnum As Integer = 0
        Dim lasti As Integer = mybyte_length - 1
        Dim templaj As Long
        ' The last window tried ends at mybyte_length - 1, so it starts at index 0.
        For i As Integer = starti To lasti Step -1
            templaj = i
            For j As Integer = mybyte_length - 1 To 0 Step -1
                If filebyte(templaj) = mybyte(j) Then
                    hitnum += 1
                End If
                templaj -= 1
            Next
            If hitnum = mybyte_length Then
                rFindText = i - mybyte_length + 1
                Exit Function
            Else
                indexnum += 1
                hitnum = 0
            End If
        Next
        ' The windows tried run from Position - 1 down to mybyte_length - 1, which makes Position
        ' - mybyte_length + 1 of them, or none when that is not above 0.
        If indexnum >= fs.Position - mybyte_length + 1 Then
            rFindText = -1
        Else

        End If
    End Function
    '16进制正向找內容
    Private Function FindHex(ByVal fs As FileStream, ByVal filebyte As Byte(), ByVal mystr As String) As Long
        ' Parses mystr as pairs of hex digits, so "ff02" becomes the bytes 255 and 2 and "00" a
        ' single zero byte. The search then works like FindText: forward from fs.Position,
        ' returning the start index or -1, and leaving Position unchanged. An odd digit count only
        ' shows a message box.
        If mystr.Length Mod 2 = 0 Then
            Dim mybyte_length As Integer
            Dim k As Integer = 0
            Dim mybyte(mystr.Length \ 2 - 1) As Byte
            For i As Integer = 1 To mystr.Length Step 2
                ' Mid is 1-based, hence i starts at 1 and steps by 2, while k fills mybyte from
                ' index 0.
                mybyte(k) = Convert.ToInt16(Mid(mystr, i, 2), 16)
                k += 1
            Next
            mybyte_length = mybyte.Length
            Dim starti As Integer = fs.Position
            Dim indexnum As Long = 0
            Dim hitnum As Integer = 0
            Dim lasti As Integer = fs.Length - mybyte_length
            Dim templaj As Long
            For i As Integer = starti To lasti
                templaj = i
                For j As Integer = 0 To mybyte_length - 1
                    If filebyte(templaj) = mybyte(j) Then
                        hitnum += 1
                    End If
                    templaj += 1
                Next
                If hitnum = mybyte_length Then
                    FindHex = i
                    Exit Function
                Else
                    indexnum += 1
                    hitnum = 0
                End If
            Next
            If indexnum >= fs.Length - mybyte_length - fs.Position + 1 Then
                FindHex = -1
            Else

            End If
        Else
            MsgBox("你输入的是：" & mystr & vbCrLf & "输入的字节数位不正确，请再次检查输入")
        End If
    End Function
    '16进制和反向找内容
    Private Function rFindHex(ByVal fs As FileStream, ByVal filebyte As Byte(), ByVal mystr As String) As Long
        ' Hex form of rFindText. It parses the pairs as FindHex does, then searches backward for a
        ' match ending before fs.Position and returns its start index or -1.
        If mystr.Length Mod 2 = 0 Then
            Dim mybyte_length As Integer
            Dim k As Integer = 0
            Dim mybyte(mystr.Length \ 2 - 1) As Byte
            For i As Integer = 1 To mystr.Length Step 2
                mybyte(k) = Convert.ToInt16(Mid(mystr, i, 2), 16)
                k += 1
            Next
            mybyte_length = mybyte.Length
            Dim starti As Integer = fs.Position - 1
            Dim indexnum As Long = 0
            Dim hitnum As Integer = 0
            Dim lasti As Integer = mybyte_length - 1
            Dim templaj As Long
            For i As Integer = starti To lasti Step -1
                templaj = i
                For j As Integer = mybyte_length - 1 To 0 Step -1
                    If filebyte(templaj) = mybyte(j) Then
                        hitnum += 1
                    End If
                    templaj -= 1
                Next
                If hitnum = mybyte_length Then
                    rFindHex = i - mybyte_length + 1
                    Exit Function
                Else
                    indexnum += 1
                    hitnum = 0
                End If
            Next
            If indexnum >= fs.Position - mybyte_length + 1 Then
                rFindHex = -1
            Else

            End If
        Else
            MsgBox("你输入的是：" & mystr & vbCrLf & "输入的字节数位不正确，请再次检查输入")
        End If
    End Function
    '----------------------------------------------
    '一般恢复移动联通-指定号码
    Private Sub sms_yljq()
        ''长度内容值变量初始化
        Dim zhaodao As Long   '长度内容所处位置变量
        Dim star As Byte()   'short型 短字节型 数据数组
        Dim cefs As Boolean    '短信测验标示
        Dim count As Integer  '满足要求的记录计数
        Dim sjf As String   '发送方
        Dim yhj As String  '用户手机号
        Dim cesr As Long  '短信测验值起始位置测验和写入
        Dim lini As Integer  '循环值
        Dim lini2 As Integer  '循环值
        Dim neirongweizi As Long
        Dim si As Long
        Dim shijian As DateTime  '时间
        ''定义基本值
        Dim yhmr As String = InputBox("请输入需要恢复短信的对方手机号码，必须是精确的11位有效号码，否则影响恢复效果")   '从用户输入手机号
        ' Exact-number extraction for the first carrier type. Each occurrence of the entered
        ' digits that has a 01 byte within the next four bytes becomes one record with a time, a
        ' content label and a direction. Input must be exactly 11 characters that IsNumeric
        ' accepts; otherwise only a message is shown and no file is opened.
        If yhmr.Length <> 11 Or Not IsNumeric(yhmr) Then
            MsgBox("你输入的是：" + yhmr + "  格式有误，请重新检查输入")
            yhmr = ""
        Else
            MsgBox("你输入的是：" + yhmr + vbCrLf + "恢复短信保存到以下文件：" + vbCrLf + bcml + "\" + yhmr + kzm + vbCrLf + "点击确定开始恢复")
            '开始循环提取
            Label_zt.Text = "正在提取"
            Dim yuanwengj As New FileStream(yuanwj, FileMode.Open, FileAccess.Read)
            ' Append mode adds each run's records and footer after any earlier report with the
            ' same name.
            Dim bcwber As New FileStream(bcml + "\" + yhmr + kzm, FileMode.Append, FileAccess.Write)
            ' Scratch file used only to turn six time bytes into an Int64. Create empties it on
            ' each run, and it is deleted after the streams close.
            Dim linshib As New FileStream(bcml + "\" + "linshi" + ".txt", FileMode.Create, FileAccess.ReadWrite)
            Dim yld As New BinaryReader(yuanwengj)
            Dim linshir As New BinaryReader(linshib)
            Dim linshiw As New BinaryWriter(linshib)
            Dim bcwb As New StreamWriter(bcwber)
            ' The digits as UTF-8 bytes, which is the byte pattern FindText matches.
            Dim myjh As Byte() = Encoding.UTF8.GetBytes(yhmr)
            ' Whole file in memory: all searches index myard, while the stream's Position serves
            ' only as the cursor and as the offset for the reader's ReadBytes.
            Dim myard As Byte() = yld.ReadBytes(yuanwengj.Length)
            yuanwengj.Position = 0
            ' Each pass searches from the cursor. A record moves the cursor past its terminating
            ' 00, so later passes never revisit it, and a failed search ends the loop.
            Do While yuanwengj.Position < yuanwengj.Length
                zhaodao = FindText(yuanwengj, myard, myjh)
                If zhaodao > -1 Then
                    '测试是否真的是这个号码的短信
                    yuanwengj.Position = zhaodao + 11
                    For lini = yuanwengj.Position To yuanwengj.Position + 3
                        If myard(lini) = 1 Then
                            cefs = True
                            yuanwengj.Position = lini
                            Exit For
                        End If
                    Next
                    If cefs = True Then
                        count += 1
                        '处理短信时间
                        star = yld.ReadBytes(6)
                        ' The bytes are written last to first, so the little-endian ReadInt64 sees
                        ' them as a big-endian 48-bit number. The two Write(0) calls pass Integer
                        ' literals and add four zero bytes each; ReadInt64 uses only the first two
                        ' of them to fill the top of its eight bytes.
                        For lini2 = 5 To 0 Step -1
                            linshiw.Write(star(lini2))
                        Next
                        linshiw.Write(0)
                        linshiw.Write(0)
                        linshiw.Flush()
                        linshib.Flush()
                        ' Rewinding before and after the read makes each record overwrite the same
                        ' first bytes of the scratch file.
                        linshib.Position = 0
                        shijian = stime(linshir.ReadInt64)
                        linshib.Position = 0
                        '处理短信时间完毕
                        cesr = yuanwengj.Position
                        yuanwengj.Position += 8
                        '写入记录号
                        bcwb.WriteLine("短信时间：" + shijian)
                        bcwb.Write("短信内容：")
                        sjf = yhmr
                        yhj = "本机"
                        '读入内容
                        si = FindHex(yuanwengj, myard, "00")
                        ' With no 00 left, the record runs to the last byte and the cursor lands
                        ' on Length, which also ends the outer loop.
                        If si = -1 Then si = yuanwengj.Length - 1
                        yuanwengj.Position = si + 1
                        For neirongweizi = cesr To si - 1
                            ' FF followed by 02 anywhere between the time bytes and the closing 00
                            ' (or the end of the file) marks the record as sent by this phone.
                            ' Otherwise the entered number is the sender.
                            If ((myard(neirongweizi) = 255) And (myard(neirongweizi + 1) = 2)) Then
                                sjf = "本机"
                                yhj = yhmr
                                Exit For
                            End If
                        Next
                        bcwb.WriteLine()
                        bcwb.WriteLine("发送方：" + sjf)
                        bcwb.WriteLine("接收方：" + yhj)
                        bcwb.WriteLine()
                        bcwb.Flush()
                        bcwber.Flush()
                    End If
                    ' Reset so that the next hit is tested on its own.
                    cefs = False
                ElseIf zhaodao = -1 Then
                    Exit Do
                End If
            Loop
            ' count is the number of hits that passed the 01 test, not of distinct messages.
            MsgBox("提取结束，共找到与" + yhmr + "的" & count & "条短信")
            Label_zt.Text = "提取结束"
            bcwb.WriteLine("---------------------------------------------------------------------------")
            bcwb.WriteLine("此次恢复是从 " + yuanwj)
            bcwb.WriteLine("提取的本机" + sjlb + "号码与" + yhmr + "的短信来往数据")
            bcwb.WriteLine("共提取了约 " & count & " 条短信" + vbCrLf)
            bcwb.WriteLine("注意：")
            bcwb.WriteLine("1、提取过程包括删除的和未删除的所有短信，请用户自行整理")
            bcwb.WriteLine("2、我们尽力保证恢复的效果，但因手机型号众多，短信存储格式不尽相同，")
            bcwb.WriteLine("   恢复结果中如有乱码、重复或缺少文字的现象，是正常的，非技术原因")
            bcwb.WriteLine("3、共享版不显示短信内容，敬请理解，如需要，请与大唐数据恢复联系。QQ:12345678")
            bcwb.WriteLine()
            bcwb.Flush()
            bcwber.Flush()
            yuanwengj.Close()
            bcwber.Close()
            linshib.Close()
            yld.Close()
            linshir.Close()
            linshiw.Close()
            File.Delete(bcml + "\" + "linshi" + ".txt")
        End If
    End Sub
    '一般恢复电信-指定号码
    Private Sub sms_dxjq()
        '定义长度内容值变量初始化
        Dim zhaodao As Long   '长度内容所处位置变量
        Dim star As Byte()   'short型 短字节型 数据数组
        Dim cefs As Boolean    '短信测验标示
        Dim count As Integer  '满足要求的记录计数
        Dim sjf As String   '发送方
        Dim yhj As String  '用户手机号
        Dim cesr As Long  '短信测验值起始位置测验和写入
        Dim lini As Integer  '循环值
        Dim lini2 As Integer  '循环值
        Dim neirongweizi As Long
        Dim si As Long
        Dim shijian As DateTime  '时间
        '定义基本值
        Dim yhmr As String = InputBox("请输入需要恢复短信的对方手机号码，必须是精确的11位有效号码，否则影响恢复效果")   '从用户输入手机号
        ' Exact-number extraction for the other carrier type. It uses the same input check,
        ' scanning and time decoding as sms_yljq, but differs in where the record body starts and
        ' in how direction is found.
        If yhmr.Length <> 11 Or Not IsNumeric(yhmr) Then
            MsgBox("你输入的是：" + yhmr + "  格式有误，请重新检查输入")
            yhmr = ""
        Else
            MsgBox("你输入的是：" + yhmr + vbCrLf + "恢复短信保存到以下文件：" + vbCrLf + bcml + "\" + yhmr + kzm + vbCrLf + "点击确定开始恢复")
            '开始循环提取
            Label_zt.Text = "正在提取"
            Dim yuanwengj As New FileStream(yuanwj, FileMode.Open, FileAccess.Read)
            Dim bcwber As New FileStream(bcml + "\" + yhmr + kzm, FileMode.Append, FileAccess.Write)
            Dim linshib As New FileStream(bcml + "\" + "linshi" + ".txt", FileMode.Create, FileAccess.ReadWrite)
            Dim yld As New BinaryReader(yuanwengj)
            Dim linshir As New BinaryReader(linshib)
            Dim linshiw As New BinaryWriter(linshib)
            Dim bcwb As New StreamWriter(bcwber)
            Dim myjh As Byte() = Encoding.UTF8.GetBytes(yhmr)
            Dim myard As Byte() = yld.ReadBytes(yuanwengj.Length)
            yuanwengj.Position = 0
            Do While yuanwengj.Position < yuanwengj.Length
                zhaodao = FindText(yuanwengj, myard, myjh)
                If zhaodao > -1 Then
                    '测试是否真的是这个号码的短信
                    yuanwengj.Position = zhaodao + 11
                    For lini = yuanwengj.Position To yuanwengj.Position + 3
                        If myard(lini) = 1 Then
                            cefs = True
                            yuanwengj.Position = lini
                            Exit For
                        End If
                    Next
                    If cefs = True Then
                        count += 1
                        '处理短信时间
                        star = yld.ReadBytes(6)
                        For lini2 = 5 To 0 Step -1
                            linshiw.Write(star(lini2))
                        Next
                        linshiw.Write(0)
                        linshiw.Write(0)
                        linshiw.Flush()
                        linshib.Flush()
                        linshib.Position = 0
                        shijian = stime(linshir.ReadInt64)
                        linshib.Position = 0
                        '处理短信时间完毕
                        '写入记录号
                        bcwb.WriteLine("短信时间：" + shijian)
                        bcwb.WriteLine("短信内容：")
                        ' Here the body begins straight after the six time bytes, with no
                        ' eight-byte skip.
                        cesr = yuanwengj.Position
                        sjf = yhmr
                        yhj = "本机"
                        '读入内容
                        si = FindHex(yuanwengj, myard, "00")
                        If si = -1 Then si = yuanwengj.Length - 1
                        yuanwengj.Position = si + 1
                        ' Any single 02 byte from the body start through the terminating 00 marks
                        ' the record as sent by this phone. The range includes si itself, which
                        ' holds 00 unless no terminator was found and si is the last byte.
                        For neirongweizi = cesr To si
                            If myard(neirongweizi) = 2 Then
                                sjf = "本机"
                                yhj = yhmr
                                Exit For
                            End If
                        Next
                        bcwb.WriteLine("发送方：" + sjf)
                        bcwb.WriteLine("接收方：" + yhj)
                        bcwb.WriteLine()
                        bcwb.Flush()
                        bcwber.Flush()
                    End If
                    cefs = False
                ElseIf zhaodao = -1 Then
                    Exit Do
                End If
            Loop
            MsgBox("提取结束，共找到与" + yhmr + "的" & count & "条短信")
            Label_zt.Text = "提取结束"
            bcwb.WriteLine("---------------------------------------------------------------------------")
            bcwb.WriteLine("此次恢复是从 " + yuanwj)
            bcwb.WriteLine("提取的本机" + sjlb + "号码与" + yhmr + "的短信来往数据")
            bcwb.WriteLine("共提取了大约 " & count & " 条短信" + vbCrLf)
            bcwb.WriteLine("注意：")
            bcwb.WriteLine("1、提取过程包括删除的和未删除的所有短信，请用户自行整理")
            bcwb.WriteLine("2、我们尽力保证恢复的效果，但因手机型号众多，短信存储不尽相同，")
            bcwb.WriteLine("   恢复结果中如有乱码、重复或缺少内容现象，是正常的，非技术原因")
            bcwb.WriteLine("3、共享版不显示短信内容，敬请理解，如需要，请与大唐数据恢复联系。QQ:12345678")
            bcwb.WriteLine()
            bcwb.Flush()
            bcwber.Flush()
            yuanwengj.Dispose()
            bcwber.Dispose()
            linshib.Dispose()
            yld.Close()
            linshir.Close()
            linshiw.Close()
            File.Delete(bcml + "\" + "linshi" + ".txt")
        End If
    End Sub
    '一般恢复所有 共享
    Private Sub sms_all()
        '定义长度内容值变量初始化
        Dim star As Byte()   'short型 短字节型 数据数组
        ' Extracts records without asking for a number. It finds an FF 02 pair and checks for a 31
        ' byte at most 23 bytes before it. It then walks the block between the nearest four-zero
        ' runs on either side, reading an 11-character number, a time and a direction for each
        ' qualifying 31. Results are appended to the file named by kzm in the output folder.
        Dim count As Integer  '满足要求的记录计数
        Dim sjf As String   '发送方
        Dim yhj As String  '用户手机号
        Dim lini2 As Integer  '循环值
        Dim neirongweizi As Long
        Dim si As Long
        Dim shijian As DateTime  '时间
        '开始循环提取
        MsgBox("恢复短信保存到以下文件：" + vbCrLf + bcml + "\" + kzm + vbCrLf + "点击确定开始恢复")
        Label_zt.Text = "正在提取"
        Dim yuanwengj As New FileStream(yuanwj, FileMode.Open, FileAccess.Read)
        Dim bcwber As New FileStream(bcml + "\" + kzm, FileMode.Append, FileAccess.Write)
        Dim linshib As New FileStream(bcml + "\" + "linshi" + ".txt", FileMode.Create, FileAccess.ReadWrite)
        ' UTF-8 decoding here is what ReadChars(11) uses to read the number's bytes as characters.
        Dim yld As New BinaryReader(yuanwengj, Encoding.UTF8)
        Dim linshir As New BinaryReader(linshib)
        Dim linshiw As New BinaryWriter(linshib)
        Dim bcwb As New StreamWriter(bcwber)
        Dim myard As Byte() = yld.ReadBytes(yuanwengj.Length)
        yuanwengj.Position = 0
        Dim duan As Boolean
        Dim head As Long
        Dim tail As Long
        Dim neirongqishi As Long
        Dim yckss As Long
        Dim yjs As Long

        Do While yuanwengj.Position < yuanwengj.Length         'Do开始
            ' The same search runs twice, once as a test and once for the value. Both start at the
            ' unmoved cursor and return the same index.
            If FindHex(yuanwengj, myard, "ff02") > -1 Then
                yckss = FindHex(yuanwengj, myard, "ff02")
                yuanwengj.Position = yckss
                yjs = rFindHex(yuanwengj, myard, "31")
                ' Example: FF 02 at 100 and the nearest earlier 31 at 80 give 20, so the block is
                ' walked from 80. A 31 at 70 gives 30, and the cursor moves ten bytes past the
                ' pair to look for the next one.
                If yckss - yjs < 24 Then
                    duan = True
                    yuanwengj.Position = yjs
                Else
                    duan = False
                    yuanwengj.Position = yckss + 10
                End If
                If duan = True Then
                    '查找头和尾
                    head = rFindHex(yuanwengj, myard, "00000000")
                    tail = FindHex(yuanwengj, myard, "00000000")
                    If tail = -1 Then tail = yuanwengj.Length
                    yuanwengj.Position = head
                    '定义一个循环
                    Do While yuanwengj.Position < tail
                        If FindHex(yuanwengj, myard, "31") > -1 Then
                            yuanwengj.Position = FindHex(yuanwengj, myard, "31")
                        Else : Exit Do
                        End If
                        ' Only a 31 byte followed by 51, 53 or 56 starts a number. Any other 31
                        ' skips 30 bytes and then jumps to the next 00, or ends the block when
                        ' there is none.
                        If myard(yuanwengj.Position + 1) = 51 Or myard(yuanwengj.Position + 1) = 53 Or myard(yuanwengj.Position + 1) = 56 Then
                            ' ReadChars moves the cursor past the eleven characters, so the
                            ' following 01 search starts after the number.
                            bcwb.Write("对方号码：") : bcwb.Write(yld.ReadChars(11)) : bcwb.WriteLine()
                            ' As in the targeted routines, the 01 byte starts the six big-endian
                            ' time bytes that are decoded through the scratch file.
                            If FindHex(yuanwengj, myard, "01") > -1 Then
                                yuanwengj.Position = FindHex(yuanwengj, myard, "01")
                            Else
                                Exit Do
                            End If
                            '处理短信时间开始
                            star = yld.ReadBytes(6)
                            For lini2 = 5 To 0 Step -1
                                linshiw.Write(star(lini2))
                            Next
                            linshiw.Write(0) : linshiw.Write(0) : linshiw.Flush() : linshib.Flush() : linshib.Position = 0 : shijian = stime(linshir.ReadInt64) : linshib.Position = 0
                            '处理短信时间完毕
                            bcwb.WriteLine("短信时间：" + shijian)
                            '写入记录号
                            neirongqishi = yuanwengj.Position
                            ' Seven bytes after the time field are skipped before the 00 that
                            ' closes the body. Direction is then checked over the whole range from
                            ' the end of the time field to that 00, with the same FF 02 test as
                            ' sms_yljq.
                            yuanwengj.Position += 7
                            bcwb.Write("短信内容：")
                            sjf = "对方"
                            yhj = "本机"
                            '读入内容
                            si = FindHex(yuanwengj, myard, "00")
                            If si = -1 Then si = yuanwengj.Length - 1
                            yuanwengj.Position = si + 1
                            For neirongweizi = neirongqishi To si - 1
                                If ((myard(neirongweizi) = 255) And (myard(neirongweizi + 1) = 2)) Then
                                    sjf = "本机"
                                    yhj = "对方"
                                    Exit For
                                End If
                            Next
                            bcwb.WriteLine()
                            bcwb.WriteLine("发送方：" + sjf)
                            bcwb.WriteLine("接收方：" + yhj)
                            bcwb.WriteLine()
                            bcwb.Flush()
                            bcwber.Flush()
                            ' count rises once per number read, so repeated copies of the same
                            ' record are counted again.
                            count += 1
                        Else : yuanwengj.Position += 30 : si = FindHex(yuanwengj, myard, "00") : If si = -1 Then Exit Do Else yuanwengj.Position = si
                        End If
                    Loop
                End If


            Else
                ' No FF 02 after the cursor ends the extraction.
                Exit Do
            End If

        Loop   'Do 在这边结束
        MsgBox("提取结束，共找到本机所有的" & count & "条短信")
        Label_zt.Text = "提取结束"
        bcwb.WriteLine("---------------------------------------------------------------------------")
        bcwb.WriteLine("此次恢复是从 " + yuanwj)
        bcwb.WriteLine("提取的本机所有短信来往记录")
        bcwb.WriteLine("共提取了大约 " & count & " 条短信" + vbCrLf)
        bcwb.WriteLine("注意：")
        bcwb.WriteLine("1、提取包括删除的和未删除的所有短信，请用户自行梳理")
        bcwb.WriteLine("2、我们尽力保证恢复的效果，但因手机型号众多，短信存储机制不尽相同，")
        bcwb.WriteLine("   恢复结果中如有乱码、重复或缺少内容现象，是正常的，非技术原因")
        bcwb.WriteLine("3、共享版不显示短信内容，敬请理解，如需要，请与大唐数据恢复联系。QQ:12345678")
        bcwb.WriteLine()

        bcwb.Flush()
        bcwber.Flush()
        yuanwengj.Dispose()
        bcwber.Dispose()
        linshib.Dispose()
        yld.Close()
        linshir.Close()
        linshiw.Close()
        File.Delete(bcml + "\" + "linshi" + ".txt")

    End Sub
    '深度恢复所有 共享
    Private Sub sms_blall()
        '开始循环提取
        MsgBox("恢复短信保存到以下文件：" + vbCrLf + bcml + "\" + kzm + vbCrLf + "点击确定开始恢复")
        ' Counts suspected messages. Each occurrence of the bytes EF BC 8C counts once, and the
        ' cursor then jumps past the next 00, so several occurrences before the same 00 count as
        ' one. Example: hits at 10 and 15 with a 00 at 20 give one count, and the next search
        ' starts at 21. Only the count and a footer are written.
        Label_zt.Text = "正在提取"
        Dim yuanwengj As New FileStream(yuanwj, FileMode.Open, FileAccess.Read)
        Dim bcwber As New FileStream(bcml + "\" + kzm, FileMode.Append, FileAccess.Write)
        Dim yld As New BinaryReader(yuanwengj, Encoding.UTF8)
        Dim bcwb As New StreamWriter(bcwber)
        Dim lyr As Integer
        Dim myard As Byte() = yld.ReadBytes(yuanwengj.Length)
        Dim tail As Long
        yuanwengj.Position = 0
        lyr = 0
        Do While yuanwengj.Position < yuanwengj.Length         'Do开始
            If FindHex(yuanwengj, myard, "EFBC8C") > -1 Then
                yuanwengj.Position = FindHex(yuanwengj, myard, "EFBC8C")
            Else
                Exit Do
            End If
            If FindHex(yuanwengj, myard, "00") > -1 Then
                tail = FindHex(yuanwengj, myard, "00")
            Else
                ' A last hit with no 00 after it is counted too.
                lyr += 1
                Exit Do
            End If
            ' Moving past the terminator keeps the loop going forward, since each pass's search
            ' starts at the cursor.
            yuanwengj.Position = tail + 1
            bcwb.Flush()
            bcwber.Flush()
            lyr += 1
        Loop
        MsgBox("提取结束，共深度提取本手机" & lyr & "条疑似短信")
        Label_zt.Text = "提取结束"
        bcwb.WriteLine("---------------------------------------------------------------------------")
        bcwb.WriteLine("此次恢复是从 " + yuanwj)
        bcwb.WriteLine("检测本机所有短信来往记录")
        bcwb.WriteLine("共检测到大约 " & lyr & " 条疑似短信" + vbCrLf)
        bcwb.WriteLine("注意：1、检测结果包括删除的和未删除的所有短信")
        bcwb.WriteLine("      2、共享版只显示检测到多少条短信，不显示短信内容，如有需要，请联系大唐数据恢复")
        bcwb.WriteLine("      QQ：12345678")
        bcwb.WriteLine()
        bcwb.Flush()
        bcwber.Flush()
        yuanwengj.Dispose()
        bcwber.Dispose()
    End Sub
    '深度恢复指定号码 共享
    Private Sub sms_sdzd()
        '定义长度内容值变量初始化
        Dim cesr As Long  '短信测验值起始位置测验和写入
        Dim si As Long
        '定义基本值
        Dim yhmr As String = InputBox("请输入需要恢复短信的对方手机号码，可以是部分模糊号码，不可包含空格") '从用户输入手机号
        ' Counts suspected messages for a possibly partial number. IsNumeric is the only check
        ' here, and the digits are searched as UTF-8 bytes. Each hit skips 20 bytes from its start
        ' and then moves past the next 00, counting one. Example: a hit at 100 with the next 00 at
        ' 150 counts once and resumes at 151; a 00 inside the 20 skipped bytes is passed over.
        If Not IsNumeric(yhmr) Then
            MsgBox("你输入的是：" + yhmr + "  不是数字，请重新检查输入")
            yhmr = ""
        Else
            '开始循环提取
            MsgBox("你输入的是：" + yhmr + vbCrLf + "恢复短信保存到以下文件：" + vbCrLf + bcml + "\" + yhmr + kzm + vbCrLf + "点击确定开始恢复")
            Label_zt.Text = "正在提取"
            Dim yuanwengj As New FileStream(yuanwj, FileMode.Open, FileAccess.Read)
            Dim bcwber As New FileStream(bcml + "\" + yhmr + kzm, FileMode.Append, FileAccess.Write)
            Dim yld As New BinaryReader(yuanwengj, Encoding.UTF8)
            Dim bcwb As New StreamWriter(bcwber)
            Dim lyr As Integer
            lyr = 0
            Dim myard As Byte() = yld.ReadBytes(yuanwengj.Length)
            '定义一个搜索出字节
            Dim myjh As Byte() = Encoding.UTF8.GetBytes(yhmr)
            yuanwengj.Position = 0
            Do While yuanwengj.Position < yuanwengj.Length         'Do开始
                If FindText(yuanwengj, myard, myjh) > -1 Then
                    cesr = FindText(yuanwengj, myard, myjh)
                Else
                    Exit Do
                End If
                yuanwengj.Position = cesr + 20
                If FindHex(yuanwengj, myard, "00") > -1 Then
                    si = FindHex(yuanwengj, myard, "00")
                Else
                    ' A last hit with no 00 after the skip still counts before the loop ends.
                    lyr += 1
                    Exit Do
                End If
                yuanwengj.Position = si + 1
                bcwb.Flush()
                bcwber.Flush()
                lyr += 1
            Loop
            MsgBox("提取结束，共检测到本手机与" + yhmr + "来往的" & lyr & "条疑似短信")
            Label_zt.Text = "提取结束"
            bcwb.WriteLine("---------------------------------------------------------------------------")
            bcwb.WriteLine("此次恢复是从 " + yuanwj)
            bcwb.WriteLine("检测本机与" + yhmr + "的所有短信来往记录")
            bcwb.WriteLine("共检测到大约 " & lyr & " 条疑似短信" + vbCrLf)
            bcwb.WriteLine("注意：1、检测结果包括删除的和未删除的所有短信")
            bcwb.WriteLine("      2、共享版只显示检测到多少条短信，不显示短信内容，如有需要，请联系大唐数据恢复")
            bcwb.WriteLine("      QQ：12345678")
            bcwb.WriteLine()
            bcwb.Flush()
            bcwber.Flush()
            yuanwengj.Dispose()
            bcwber.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Opens the output folder in Explorer; the doubled quotes keep a path with spaces as one
    ''' argument.
    ''' </summary>
    Private Sub Button_ckjg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ckjg.Click
        If bcml = "" Then
            MsgBox("您还没有恢复")
        Else
            Shell("explorer.exe """ & bcml & """", AppWinStyle.NormalFocus)
        End If
    End Sub

    ''' <summary>
    ''' Hover hint for the exact-number button; the matching MouseLeave clears the box.
    ''' </summary>
    Private Sub Button_zdhm_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button_zdhm.MouseMove
        TextBox_ts.Text = "  提取指定手机号码已删除和未删除的所有短信" + vbCrLf + "  必须精确指定11位手机号码,恢复的结果比较完美,包括收发双方 短信时间 短信内容等信息,先指定本机手机卡类别"
    End Sub

    Private Sub Button_zdhm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_zdhm.MouseLeave
        TextBox_ts.Text = ""
    End Sub

    ''' <summary>
    ''' Hover hint for the count-only scan of all records.
    ''' </summary>
    Private Sub Button_blall_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button_blall.MouseMove
        TextBox_ts.Text = "  深度提取本手机所有SIM卡的疑似短信" + vbCrLf + "  最为彻底的恢复方式,但恢复结果只有短信片断,没有短信时间 手机号码信息,不必指定本机手机卡类别"
    End Sub

    Private Sub Button_blall_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_blall.MouseLeave
        TextBox_ts.Text = ""
    End Sub
 
    ''' <summary>
    ''' Hover hint for the all-records extraction.
    ''' </summary>
    Private Sub Button_hfall_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button_hfall.MouseMove
        TextBox_ts.Text = "  提取本手机所有SIM卡已删除和未删除短信" + vbCrLf + "  恢复结果尽量完美,包含收发双方 短信时间 短信内容,不必指定本机手机卡类别"
    End Sub

    Private Sub Button_hfall_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_hfall.MouseLeave
        TextBox_ts.Text = ""
    End Sub
  
    Private Sub Button_openwj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_openwj.Click
        ' A carrier must be chosen before a source can be picked, even though only the
        ' exact-number runs read it.
        If Not RadioButton_yd.Checked And Not RadioButton_dx.Checked Then
            MsgBox("请注意选择恢复类别和本机手机卡类别!")
            Exit Sub
        End If
        ' Each source-type option sets its own filter; with none checked, the dialog keeps
        ' whatever filter it had.
        If RadioButton_wscdb.Checked = True Then
            OpenFileDialog1.Filter = "数据库文件(*.db)|*.db"
            OpenFileDialog1.FilterIndex = 0
            OpenFileDialog1.FileName = ""
        End If
        If RadioButton_wscjour.Checked = True Then
            OpenFileDialog1.Filter = "日志文件(*.db-journal)|*.db-journal"
            OpenFileDialog1.FilterIndex = 0
            OpenFileDialog1.FileName = ""
        End If
        If RadioButton_sj.Checked = True Then
            OpenFileDialog1.Filter = "镜像文件(*.img)|*.img"
            OpenFileDialog1.FileName = ""
        End If
        '选择
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox_yuanwj.Text = OpenFileDialog1.FileName
            yuanwj = TextBox_yuanwj.Text
        End If
    End Sub

    Private Sub Button_bcml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_bcml.Click
        ' Checks the text box, which is filled in the same step as yuanwj.
        If TextBox_yuanwj.Text = "" Then
            MsgBox("请先选择源文件!")
            Exit Sub
        End If
        FolderBrowserDialog1.Description = "请选择恢复结果存放的目录，恢复出的所有文件都将在此目录"
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox_bcml.Text = FolderBrowserDialog1.SelectedPath
            bcml = TextBox_bcml.Text
        End If
    End Sub

    ''' <summary>
    ''' Each branch sets kzm and sjlb before calling its routine, because the routines read both
    ''' from the fields. Source type and carrier together pick the routine.
    ''' </summary>
    Private Sub Button_zdhm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_zdhm.Click
        If bcml = "" Then
            MsgBox("请先选择保存目录")
            Exit Sub
        End If
        '移动联通数据库
        If RadioButton_wscdb.Checked And RadioButton_yd.Checked Then
            kzm = "_db_移联_指定.txt"
            sjlb = "移动或联通"
            sms_yljq()
        End If
        '移动联通日志
        If RadioButton_wscjour.Checked And RadioButton_yd.Checked Then
            kzm = "_jo_移联_指定.txt"
            sjlb = "移动或联通"
            sms_yljq()
        End If
        '刷机短信恢复
        If RadioButton_sj.Checked Then
            MsgBox("共享版不支持此功能")
        End If
        '电信数据库
        If RadioButton_wscdb.Checked And RadioButton_dx.Checked Then
            kzm = "_db_电信_指定.txt"
            sjlb = "电信"
            sms_dxjq()
        End If
        '电信日志
        If RadioButton_wscjour.Checked And RadioButton_dx.Checked Then
            kzm = "_jo_电信_指定.txt"
            sjlb = "电信"
            sms_dxjq()
        End If
    End Sub

    ''' <summary>
    ''' End stops the application at once, without the usual form closing events.
    ''' </summary>
    Private Sub Button_tuichu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_tuichu.Click
        End
    End Sub

    Private Sub Button_hfall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_hfall.Click
        If bcml = "" Then
            MsgBox("请选择保存目录")
        Else
            '误删除数据库
            If RadioButton_wscdb.Checked Then
                kzm = "db_所有.txt"
                sms_all()
            End If
            '误删除日志
            If RadioButton_wscjour.Checked Then
                kzm = "jo_所有.txt"
                sms_all()
            End If
            '刷机
            If RadioButton_sj.Checked Then
                MsgBox("共享版不支持此功能")
            End If
        End If
    End Sub

    Private Sub Button_blall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_blall.Click
        If bcml = "" Then
            MsgBox("请选择保存目录")
        Else
            '误删除数据库
            If RadioButton_wscdb.Checked Then
                kzm = "db_深度所有.txt"
                sms_blall()
            End If
            '误删除日志
            If RadioButton_wscjour.Checked Then
                kzm = "jo_深度所有.txt"
                sms_blall()
            End If
            '刷机
            If RadioButton_sj.Checked Then
                MsgBox("共享版不支持此功能")
            End If
        End If
    End Sub

    Private Sub Label5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    ''' <summary>
    ''' Hover hint for the partial-number scan.
    ''' </summary>
    Private Sub Button_sdhm_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button_sdhm.MouseMove
        TextBox_ts.Text = "  对指定的模糊手机号码深度提取" + vbCrLf + "  可只提供部分手机号码,提取的结果只有文字内容,不包含时间 收发双方信息,不必指定本机手机卡类别" + vbCrLf + "  如果对精确恢复效果不满意，可指定号码的后四位进行恢复"
    End Sub

    Private Sub Button_sdhm_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_sdhm.MouseLeave
        TextBox_ts.Text = ""
    End Sub

    Private Sub Button_sdhm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_sdhm.Click
        If bcml = "" Then
            MsgBox("请选择保存目录")
        Else
            '误删除数据库
            If RadioButton_wscdb.Checked Then
                kzm = "_db_深度指定.txt"
                sms_sdzd()
            End If
            '误删除日志
            If RadioButton_wscjour.Checked Then
                kzm = "_jo_深度指定.txt"
                sms_sdzd()
            End If
            '刷机
            If RadioButton_sj.Checked Then
                MsgBox("共享版不支持此功能")
            End If
        End If
    End Sub
    Private Sub Button_shuoming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_shuoming.Click
        ' Hands a web address to explorer.exe, which opens it in the default browser.
        Shell("explorer.exe " + "http://www.help-site.example/news/html/?423.html", AppWinStyle.MinimizedFocus)
    End Sub

    Private Sub Form_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
