Imports System.IO

Namespace _1
''' <summary>
''' Rewrites one date string tag inside a JPEG's EXIF block and saves the file in place.
''' SaveExifByDateTime reads the whole file into a byte array and checks for either a plain APP1
''' layout or a JFIF APP0 segment followed by APP1. It then locates the TIFF header and its byte
''' order, and calls funcExif up to twice: first on IFD0, then on whatever offset that pass left
''' behind. funcExif walks the 12-byte directory entries using the byte-order helpers, overwrites
''' the matching tag's string and count in the buffer, and hands the buffer to writeBuf. The endian
''' flag and TIFF header position are passed into every call, because each IFD offset is relative to
''' that header.
''' </summary>
Module ExifDateTime
    ''' <summary>
    ''' EXIF情報内の日付を書き換える関数
    ''' </summary>
    ''' <param name="fileName">EXIF情報を書き換えたいファイル名</param>
    ''' <param name="DT">書き換えたいDateTime型の日付</param>
    ''' <param name="chgTag">書き換え対象の日付のタグ。0x9004を指定する(Exif作成日)</param>
    ''' <returns>書き換えが成功でTrue。失敗でFalseを返す</returns>
    ''' <remarks></remarks>
    Public Function SaveExifByDateTime(ByVal fileName As String, ByVal DT As DateTime, ByVal chgTag As Integer) As Boolean
        Dim endian As Boolean   'ビッグエンディアン(Motorola形式)かどうかを示すフラグ
        Dim p As Integer        '任意の位置を示すポインタ
        Dim offsetIfd As UInteger   '関数fncExifが返す次に解析すべきフィールドの絶対位置
        ' TiffHeader holds the absolute index of the byte-order mark; each offset read from an IFD
        ' entry is added to it.
        Dim TiffHeader As Integer

        Try

            '画像ファイルをバイト配列に格納
            Dim buf() As Byte
            ' The entire file is loaded because the buffer is later written back whole over the
            ' same file.
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                buf = New Byte(fs.Length - 1) {}
                fs.Read(buf, 0, fs.Length)
            End Using
            p = 0

            '不正なファイルのチェック(1)
            'ファイルフォーマットのチェック(JPEGならヘッダの最初の2バイトは[FF]と[D8])　
            '                                AND                               
            'Exifファイルフォーマットの確認
            '   パターンA
            '       ・Exifファイルの場合、ファイルの3・4バイト目が[FF]と[E1]
            '   パターンB
            '       ・Jpeg-JFIF形式の場合、ファイルの3・4バイト目が[FF]と[E0]
            '       ・9・10・11・12バイト目がJFIFと一致
            '       ・5・6バイトがビッグエンディアンで"jfif拡張部のサイズ＋FF+E1"となる
            If buf(0) <> &HFF Or buf(1) <> &HD8 Then Return False

            ' In the plain Exif case bytes 0-1 are the SOI marker, 2-3 the APP1 marker and 4-5 its
            ' length, so the Exif identifier starts at index 6.
            If buf(2) = &HFF And buf(3) = &HE1 Then
                'パターンA
                'Exifのexifデータ領域の先頭位置
                p = 6
            ElseIf buf(2) = &HFF And buf(3) = &HE0 Then
                'パターンBならJFIF形式のチェック
                If buf(6) <> 74 Or buf(7) <> 70 Or buf(8) <> 73 Or buf(9) <> 70 Or buf(10) <> &H0 Then Return False
                Dim JfifLen As Integer
                'jfifのサイズ(Motorola形式)を取得
                JfifLen = (buf(4) * 256) + buf(5)
                ' The APP0 length counts its own two length bytes, so adding it to 4 lands just
                ' past that segment. Example: bytes 4-5 of 0x00 0x10 give JfifLen 16, so p = 20
                ' must hold FF E1, and p + 4 = 24 skips that marker and its length to reach the
                ' Exif identifier.
                p = 4 + JfifLen
                '次に[FF]と[E1]が続いているなら[FF][E1]をスキップ
                If buf(p) <> &HFF Or buf(p + 1) <> &HE1 Then Return False
                'Jpeg-Jfif拡張型Exifのexifデータ領域の先頭位置を取得
                p = p + 4
            Else
                ' Any other marker after SOI (neither APP1 nor APP0) is rejected.
                Return False
            End If

            'ヘッダの判別(3)
            'Exif,0x00,0x00(2バイトの0を示す)の順で並んでいることを確認する
            If buf(p) <> &H45 Or buf(p + 1) <> &H78 Or buf(p + 2) <> &H69 Or buf(p + 3) <> &H66 Or buf(p + 4) <> &H0 Then Return False
            'Exif,0x00,0x00の合計6バイト分ポインタを移動する
            p = p + 6

            'TIFFヘッダの先頭2バイトOrderチェック
            'MMならビッグエンディアン(Motorolaタイプ:0x4d 0x4d)
            'IIならリトルエンディアン(Intelタイプ:0x49 0x49)
            '不正なファイル(4)
            If (buf(p) = &H4D And buf(p + 1) = &H4D) Then
                ' True means Motorola order; the flag is passed into every later read and write of
                ' multi-byte values.
                endian = True
            ElseIf (buf(p) = &H49 And buf(p + 1) = &H49) Then
                endian = False
            Else
                Return False
            End If

            ' For the plain Exif layout this is 12 (6 plus the six identifier bytes).
            TiffHeader = p

            'ポインタが指しているgreadByte(4バイト)を数値に置き換えてオフセットに
            offsetIfd = Byte4ToInt(buf, p + 4, endian)

            ' The IFD0 offset was read four bytes past the order mark, after the two-byte 42
            ' marker. funcExif takes offsetIfd ByRef, and when it fails it leaves either the Exif
            ' sub-IFD offset (tag 0x8769) or the next-IFD link there for the second pass.
            Dim rc As Boolean = funcExif(buf, p, TiffHeader, offsetIfd, endian, fileName, DT, chgTag)
            If rc = False Then
                '次のIFDが無ければ(オフセット0)探さない
                If offsetIfd <> 0 Then rc = funcExif(buf, p, TiffHeader, offsetIfd, endian, fileName, DT, chgTag)

                ' A second pass is made at most once, so a target tag lying deeper than the IFD
                ' reached by that offset is not found.
                If rc = False Then Return False Else Return True
            Else
                Return True
            End If

        Catch ex As Exception
            ' Any exception, such as a missing file or an index past the end of a short or
            ' malformed file, ends here with a message box and False.
            MessageBox.Show(ex.Message, "SaveExifDateTime関数でエラー")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 実際のExif情報内の書き換え作業。この関数で日付の情報が書き換えられる
    ''' </summary>
    ''' <param name="buf">画像ファイルの情報が格納されたByte配列</param>
    ''' <param name="p">ポインタ変数。この関数内でしか使わないが、引数としては必要</param>
    ''' <param name="offsetIfd">フィールド数を全部指していた場合、この関数内で次に解析すべきフィールドの絶対座標をセットするのに必要</param>
    ''' <param name="IsBigEndian">エンディアンを示すフラグ</param>
    ''' <param name="fileName">ファイル名</param>
    ''' <param name="DT">書き換えたい日付</param>
    ''' <param name="chgTag">書き換え対象の日付のタグ</param>
    ''' <returns>書き換えが成功ならTrue、失敗ならFalseを返す</returns>
    ''' <remarks></remarks>
    Private Function funcExif(ByRef buf As Byte(), ByRef p As Integer, ByVal TiffHeader As Integer, ByRef offsetIfd As Integer, ByVal IsBigEndian As Boolean, ByVal fileName As String, ByVal DT As DateTime, ByVal chgTag As Integer) As Boolean
        Dim i As Integer = 0
        Dim fieldNum As Integer
        Dim timeStr As String
        Dim _tagNo As Integer
        Dim _count As UInteger, intDateSt As UInteger, _tagType As Integer, newLenDate As UInteger

        '日付情報がありそうなところに飛ばす
        p = TiffHeader + offsetIfd

        'pが指している先の2バイトは、”現在調査対象にしているディレクトリエントリのエントリ数”を表す
        fieldNum = Byte2ToInt(buf, p, IsBigEndian)
        ' Entries begin right after the two-byte entry count.
        p = p + 2

        ' Each entry is 12 bytes: tag (2), type (2), count (4), and a 4-byte value or offset
        ' relative to TiffHeader.
        Do While (i < fieldNum)
            '全部で12バイトのバイトコードをタグ・タグタイプ・カウント・データを4つに分けて
            '数値に格納する
            _tagNo = Byte2ToInt(buf, p, IsBigEndian)
            _tagType = Byte2ToInt(buf, p + 2, IsBigEndian)
            _count = Byte4ToInt(buf, p + 4, IsBigEndian)                '必要あり
            intDateSt = Byte4ToInt(buf, p + 8, IsBigEndian)             'orz..orz..　必要あり

            ' 0x8769 is the EXIF standard's Exif IFD pointer tag. The scan stops here and returns
            ' its offset, so the caller's second pass continues inside that sub-IFD and entries
            ' after this one are not examined.
            If _tagNo = &H8769 Then
                offsetIfd = intDateSt  '解析すべき残りのフィールドはこのフィールドに示されたオフセット先にある
                Exit Do
            End If


            '書き換え対象の日付(変数:chgTag)の値だったら
            If _tagNo = chgTag Then
                '現在書き込まれているデータの長さをチェック
                timeStr = byteToString(buf, TiffHeader + intDateSt, _count)

                'Exif書き込み情報作成．
                '→無理矢理、書き込む長さをExifに書かれている長さに合せる
                timeStr = DT.ToString("yyyy:MM:dd HH:mm:ss") & vbNullChar

                ' The text written is 19 formatted characters plus a null, 20 bytes, placed at the
                ' existing value offset within the buffer, so the file size stays the same. The
                ' returned 20 is then stored into this entry's count field at p + 4 in the file's
                ' byte order.
                newLenDate = stringToByte(buf, TiffHeader + intDateSt, timeStr)
                '書き込み文字列用の４バイトを用意
                IntToByte4(buf, p + 4, IsBigEndian, newLenDate)

                'Exif書き込み文字列を用意した配列に書き込む

                'ファイルへ書き込み
                If writeBuf(buf, fileName) Then Return True Else Return False

                'ポインタを次のフィールドの先頭へ移動（１つのフィールドは１２バイト）  
            End If
            ' Advances to the next 12-byte entry.
            p = p + 12
            i = i + 1
        Loop
        '次に解析すべきフィールドが見つからなかった場合は、FollowingOffsetへポインタを
        '移動して次のIFD(次に続くフィールドがあるかどうか)の先頭位置を調べる。
        If i = fieldNum Then offsetIfd = Byte4ToInt(buf, p, IsBigEndian)
        ' When the loop ran to the end, offsetIfd now holds the 4-byte next-IFD link that follows
        ' the last entry; zero means there is no further IFD and the pass reports failure.
        If offsetIfd = 0 Then Return False
    End Function

    '''
    ''' バイトコード(配列)を数値に変換するためのサブルーチン・関数
    ''' 配列を分解しているのは、2バイト以上の情報である場合、バイトの順番を
    ''' 逆(例えば0x8825ならば0x258800の順で並んでいる)で格納しなければならないからである。
    ''' この処理を相殺するために、1バイトずつ格納して.NET Frameworkの数値型にする。
    ''' 例えば0x258800ならば0x00A02580の順で格納し直し、そうしてからDwordに変換する
    ''' (リトルエンディアンを吸収するため)
    '''
    ''' <summary>
    ''' 2バイトのByte配列から2バイトの数値に変換
    ''' </summary>
    ''' <param name="buf">バイトコード配列をセットする</param>
    ''' <param name="p">変換したい数値のポインタをセットする</param>
    ''' <param name="endian">ビッグエンディアンならTrue、リトルエンディアンならFalseをセットする</param>
    ''' <returns>2バイトの数値を返す</returns>
    ''' <remarks></remarks>
    Private Function Byte2ToInt(ByRef buf() As Byte, ByVal p As Integer, ByVal endian As Boolean) As Integer
        ' BitConverter reads in host order, assumed little-endian here, so Motorola data has its
        ' two bytes swapped first. Example: big-endian 0x87 0x69 becomes {0x69, 0x87}, which reads
        ' as 0x8769.
        Dim tempByte(0 To 1) As Byte
        If endian Then
            'AAなら0xAA00の順で格納
            tempByte(0) = buf(p + 1)
            tempByte(1) = buf(p)
        Else
            'BBなら0xBB00の順で格納
            tempByte(0) = buf(p)
            tempByte(1) = buf(p + 1)
        End If
        ' Nothing passed as the start index converts to 0.
        Return BitConverter.ToUInt16(tempByte, Nothing)
    End Function

    ''' <summary>
    ''' 4バイトのByte配列から4バイトの数値に変換
    ''' </summary>
    ''' <param name="buf">バイトコード配列をセットする</param>
    ''' <param name="p">変換したい数値のポインタをセットする</param>
    ''' <param name="endian">ビッグエンディアンならTrue、リトルエンディアンならFalseをセットする</param>
    ''' <returns>4バイトの数値を返す</returns>
    ''' <remarks></remarks>
    Private Function Byte4ToInt(ByRef buf() As Byte, ByVal p As Integer, ByVal endian As Boolean) As UInteger
        ' The same approach applies to four bytes: big-endian 0x00 0x00 0x00 0x08 is reversed to
        ' {0x08, 0, 0, 0}, giving 8.
        Dim tempByte(0 To 3) As Byte
        If endian Then
            'AABBCCDDなら0xDDCCBBAAの順で格納
            tempByte(0) = buf(p + 3)
            tempByte(1) = buf(p + 2)
            tempByte(2) = buf(p + 1)
            tempByte(3) = buf(p)
        Else
            'AABBCCDDなら0xAABBCCDDの順で格納
            tempByte(0) = buf(p)
            tempByte(1) = buf(p + 1)
            tempByte(2) = buf(p + 2)
            tempByte(3) = buf(p + 3)


        End If
        Return BitConverter.ToUInt32(tempByte, Nothing)
    End Function

    ''' <summary>
    ''' 指定数値を4バイトのByte配列に変換する
    ''' </summary>
    ''' <param name="buf">変換したい数値のポインタをセットする</param>
    ''' <param name="p">4バイト配列格納先のポインタ</param>
    ''' <param name="endian">ビッグエンディアンならTrue、リトルエンディアンならFalseをセットする</param>
    ''' <param name="int">4バイト配列格納したい整数値</param>
    ''' <returns>正常終了の場合はTrueを、異常終了の場合Falseを返す</returns>
    ''' <remarks>変換が成功ならTrue，失敗ならFalse</remarks>
    Private Function IntToByte4(ByRef buf() As Byte, ByVal p As Integer, ByVal endian As Boolean, ByVal [int] As UInteger) As Boolean
        Try
            Dim c As Integer
            ' GetBytes returns host order; reversing it for Motorola files puts the most
            ' significant byte first, so 20 becomes 00 00 00 14.
            Dim tempByte() As Byte = BitConverter.GetBytes([int])

            If endian Then
                'AABBCCDDならリトルエンディアン表記
                Array.Reverse(tempByte)
            End If

            ' The four bytes overwrite buf at p through p + 3; an index past the end is caught and
            ' reported as False.
            For c = 0 To tempByte.Length - 1
                buf(p + c) = tempByte(c)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "IntToByte4関数でエラー")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' バイトコード(Byte配列)を文字列に変換する
    ''' </summary>
    ''' <param name="buf">バイトコード配列</param>
    ''' <param name="p">文字列に変換したいバイト列までのポインタ位置</param>
    ''' <param name="len">文字列に変換したいバイト数</param>
    ''' <returns>変換された文字列</returns>
    ''' <remarks></remarks>
    Private Function byteToString(ByRef buf() As Byte, ByVal p As Integer, ByVal len As Integer) As String
        Dim i As Integer
        ' retBuf starts as a single space, so a value whose first byte is 0 decodes to " ".
        Dim retBuf() As Byte = {32}

        ' Copying stops at the first null byte, and each byte copied grows retBuf by one with
        ' ReDim Preserve.
        For i = 0 To len
            If buf(p + i) = 0 Then Exit For
            ReDim Preserve retBuf(i)
            retBuf(i) = buf(p + i)
        Next

        ' Code page 932 is Shift_JIS.
        Return System.Text.Encoding.GetEncoding(932).GetString(retBuf)
    End Function

    ''' <summary>
    ''' byte配列に文字列(ASCIIのみ)を書き込む
    ''' </summary>
    ''' <param name="buf">ASCIIを書き込みたいbtye配列</param>
    ''' <param name="p">開始位置のポインタを設定する</param>
    ''' <param name="str">書き込む文字列</param>
    ''' <returns>書き込んだ"長さ"を返す</returns>
    ''' <remarks></remarks>
    Private Function stringToByte(ByRef buf() As Byte, ByVal p As Integer, ByVal str As String) As UInteger
        Dim i As Integer
        ' ASCII encoding maps each non-ASCII character to '?', so data holds one byte per
        ' character, matching the loop bound.
        Dim data As Byte() = System.Text.Encoding.ASCII.GetBytes(str)

        For i = 0 To str.Length - 1
            buf(p + i) = data(i)
        Next

        ' The returned character count becomes the new count value of the EXIF entry.
        Return str.Length
    End Function

    ''' <summary>
    ''' バイト配列をファイルへ書き込む。書き込みに成功したTrue
    ''' </summary>
    ''' <param name="buf">書き込みたいByte配列</param>
    ''' <param name="filename">書き込み先のファイル名</param>
    ''' <returns>書込み正常終了ならTrueを、異常終了ならFalseを返す</returns>
    ''' <remarks></remarks>
    Private Function writeBuf(ByRef buf() As Byte, ByVal filename As String) As Boolean
        Try
            ' FileMode.Open with Write access starts writing at offset 0 over the existing file
            ' without truncating it; since the buffer has the file's original length, every byte
            ' is replaced.
            Using fs As New FileStream(filename, FileMode.Open, FileAccess.Write)
                fs.Write(buf, 0, buf.Length)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "writeBuf関数でエラー")
            Return False
        End Try
        Return True
    End Function
End Module
End Namespace
