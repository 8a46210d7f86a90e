Imports System.IO
Imports System.Text

Namespace _2
Module ExifDateTime

    'exifを書込む関数群

    Public Function SaveExifByDateTime(fileName As String, DT As DateTime, chgTag As Integer) As Boolean
        Try

            'Open the JPEG file
            Dim buf() As Byte
            Using app1_fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
                'Read file into buffer (byte array)
                ReDim buf(app1_fs.Length - 1)

                app1_fs.Read(buf, 0, app1_fs.Length)
            End Using

            Dim ptr As Integer  'byte array pointer

            Dim bEndian As Boolean 'False for little-endian, True for big-endian
            Dim TiffHeader As Integer

            ptr = 0

            ' JPEGの先頭2バイト（マーカー種別部）を調べる
            If (buf(0) <> &HFF) Or (buf(1) <> &HD8) Then
                'JPEGでないexception
                Return (False)
            End If


            '　APP1か？
            If (buf(2) <> &HFF) Or (buf(3) <> &HE1) Then
                If (buf(2) <> &HFF) Or (buf(3) <> &HE0) Then
                    Return (False)
                End If

                'JFIFヘッダーあり？
                If (buf(6) <> &H4A) Or (buf(7) <> &H46) Or (buf(8) <> &H49) Or (buf(9) <> &H46) Or (buf(10) <> 0) Then
                    Return (False)
                End If

                'JFIFの長さを記録し、Exifヘッダへ移動
                Dim length As Integer  'APP0 length
                ' The APP0 length is big-endian and counts its own two length bytes but not the FF
                ' E0 marker, so the next marker starts at 4 + length; for example, length 16 gives
                ' ptr 20.
                length = buf(4) * 256 + buf(5)
                ptr = 4 + length

                If (buf(ptr) <> &HFF) Or (buf(ptr + 1) <> &HE1) Then
                    Return (False)
                End If
                ' Skips the FF E1 marker and the two APP1 length bytes to reach the "Exif"
                ' identifier, so 20 becomes 24. Without APP0, the identifier is at 6.
                ptr += 4
            Else
                ptr = 6
            End If


            If (buf(ptr) <> &H45) Or (buf(ptr + 1) <> &H78) Or (buf(ptr + 2) <> &H69) Or (buf(ptr + 3) <> &H66) Or (buf(ptr + 4) <> &H0) Then
                Return (False)
            End If

            ' Skips the six-byte "Exif" identifier and its zero padding, leaving ptr on the TIFF
            ' byte-order mark, either "MM" or "II".
            ptr += 6

            If (buf(ptr) = &H4D) And (buf(ptr + 1) = &H4D) Then
                bEndian = True          'big-endian
            ElseIf (buf(ptr) = &H49) And (buf(ptr + 1) = &H49) Then
                bEndian = False         'little-endian
            Else
                Return (False)
            End If

            '  TIFFヘッダの開始位置を記録(IFD相対位置をとるため)
            TiffHeader = ptr

            ' Offset to 0th IFD から0th IFD までのオフセット
            'この数値は8固定だけどね。
            Dim offsetIfd As UInt32 = Byte4ToInt(buf, ptr + 4, bEndian)
            ' The first call walks the 0th IFD. Through the ByRef offsetIfd it comes back with
            ' either the Exif SubIFD offset or the next-IFD link, and the second call walks that
            ' IFD, so at most two IFDs are searched.
            If funcExif(buf, ptr, TiffHeader, offsetIfd, bEndian, fileName, DT, chgTag) = False Then
                '次のIFDが無ければ(オフセット0)探さない
                If offsetIfd = 0 OrElse funcExif(buf, ptr, TiffHeader, offsetIfd, bEndian, fileName, DT, chgTag) = False Then
                    Return (False)
                Else
                    SaveExifByDateTime = True
                End If
            Else
                SaveExifByDateTime = True
            End If
            '-------------------------------------------------------------------------
        Catch ee As Exception
            MessageBox.Show(ee.Message + vbCrLf + "ファイル名:" + fileName + vbCrLf + "TAG No:" + CStr(chgTag), "SaveExifDateTime関数でエラー")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Walks one IFD at TiffHeader + offsetIfd. Each entry is 12 bytes (tag, type, count,
    ''' value/offset), read in the file's byte order. It returns True only after rewriting and
    ''' saving the chgTag entry; otherwise it returns False with offsetIfd replaced for the caller's
    ''' next pass.
    ''' </summary>
    Private Function funcExif(ByRef buf As Byte(), ByRef p As Integer, TiffHeader As Integer, ByRef offsetIfd As Integer, IsBigEndian As Boolean, fileName As String, DT As DateTime, chgTag As Integer) As Boolean
        p = TiffHeader + offsetIfd

        Dim no_format As Integer = Byte2ToInt(buf, p, IsBigEndian)
        p += 2

        Dim e As Integer

        ' no of format
        'no_formatより前にoffsetIfdを読み込んだ場合は、そこでFalseを返す
        For e = 0 To no_format - 1

            Dim de_tag As Integer = Byte2ToInt(buf, p, IsBigEndian)    '--- TAG 16 bits
            Dim de_type As Integer = Byte2ToInt(buf, p + 2, IsBigEndian)    '--- format 16 bits
            Dim de_num As UInt32 = Byte4ToInt(buf, p + 4, IsBigEndian)   '-- number of components 32 bits
            Dim de_value As UInt32 = Byte4ToInt(buf, p + 8, IsBigEndian) '-- value or offset 32 bits

            '-------------------------------------------------- Exif SubIFD
            If de_tag = 34665 Then
                ' Exif SubIFD has been found. Repeat parsing this IFD.
                ' Replace offset_ifd with offset_exif_subifd

                offsetIfd = de_value
                Exit For
            End If

            If de_tag = chgTag Then
                byteToString(buf, CInt(TiffHeader + de_value), CInt(de_num))

                ' Nineteen characters plus a NUL make 20 bytes, written over the bytes at the
                ' entry's value offset.
                Dim ss As String = DT.ToString("yyyy:MM:dd HH:mm:ss") + vbNullChar
                Dim sc As UInteger = stringToByte(buf, CInt(TiffHeader + de_value), ss)
                ' Stores the written length, 20, into the entry's count field at p + 4. The type
                ' and offset fields are left unchanged.
                IntToByte4(buf, p + 4, IsBigEndian, sc)

                ' The whole buffer is saved as soon as the first matching entry changes, so no
                ' later entry is visited.
                If writeBuf(buf, fileName) Then
                    Return (True)
                Else
                    Return (False)
                End If
            End If
            p += 12
        Next

        ' A loop that runs to completion leaves e equal to no_format, including when there are
        ' zero entries, and p then sits on the 4-byte next-IFD link. Exit For on 34665 leaves e
        ' smaller, and that read is skipped.
        If e = no_format Then
            '最後までoffsetIfdが見つからなかった場合でも、次のIFDへのポインタを読み込む。
            'もし、ポンタが指定されている場合は、次のIFDのオフセットが入っている。
            '次のIFDへのポインタが無ければオフセットが0。
            offsetIfd = Byte4ToInt(buf, p, IsBigEndian)
        End If

        funcExif = (False)
    End Function

    '2バイト分をIntに変換する(符号なしintということ）
    Private Function Byte2ToInt(ByRef buf() As Byte, p As Integer, endian As Boolean) As Integer
        Dim byteArray(1) As Byte

        ' BitConverter reads in host order, so on a little-endian machine big-endian data is
        ' swapped: bytes 01 02 give 258 when endian is True and 513 otherwise. Byte4ToInt arranges
        ' four bytes the same way.
        If endian = True Then
            byteArray(0) = buf(p + 1)
            byteArray(1) = buf(p)
        Else
            byteArray(0) = buf(p)
            byteArray(1) = buf(p + 1)
        End If

        Return BitConverter.ToUInt16(byteArray, 0)
    End Function

    '4バイト分をIntに変換する(符号なしintということ)
    Private Function Byte4ToInt(ByRef buf() As Byte, p As Integer, endian As Boolean) As UInt32
        Dim byteArray(3) As Byte

        If endian = True Then
            byteArray(0) = buf(p + 3)
            byteArray(1) = buf(p + 2)
            byteArray(2) = buf(p + 1)
            byteArray(3) = buf(p)
        Else
            byteArray(0) = buf(p)
            byteArray(1) = buf(p + 1)
            byteArray(2) = buf(p + 2)
            byteArray(3) = buf(p + 3)
        End If

        Return BitConverter.ToUInt32(byteArray, 0)
    End Function


    ''' <summary>
    ''' Writes int as four bytes at p in the file's byte order. For example, 20 becomes 14 00 00 00,
    ''' or 00 00 00 14 when reversed for big-endian. It shows the error and returns False if p + 3
    ''' is outside buf.
    ''' </summary>
    Private Function IntToByte4(ByRef buf() As Byte, p As Integer, endian As Boolean, int As UInt32) As Boolean
        Try
            Dim byteArray As Byte() = BitConverter.GetBytes(int)

            If endian = True Then
                Array.Reverse(byteArray)
            End If

            For i As Integer = 0 To byteArray.Length - 1
                buf(p + i) = byteArray(i)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "IntToByte4関数でエラー")
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Collects bytes from p until a zero byte or until len + 1 bytes, then decodes them with code
    ''' page 932. A zero at p leaves only the initial space byte.
    ''' </summary>
    Private Function byteToString(ByRef buf As Byte(), p As Integer, len As Integer) As String
        Dim strByte As Byte() = {&H20}
        For i As Integer = 0 To len
            If (buf(p + i) = 0) Then
                Exit For
            End If
            ReDim Preserve strByte(i)
            strByte(i) = buf(p + i)
        Next

        Return (System.Text.Encoding.GetEncoding(932).GetString(strByte))

    End Function
    ''' <summary>
    ''' Copies the ASCII bytes of str over buf from p and returns str.Length. Because buf never
    ''' grows, the text must fit the space already reserved for the value.
    ''' </summary>
    Private Function stringToByte(ByRef buf As Byte(), p As Integer, str As String) As UInt32
        Dim stringByte As Byte() = System.Text.Encoding.ASCII.GetBytes(str)
        For i As Integer = 0 To str.Length - 1

            buf(p + i) = stringByte(i)
        Next


        Return (str.Length)

    End Function

    ''' <summary>
    ''' FileMode.Open with write access overwrites the file from its start. Since buf has the file's
    ''' original length, every byte is replaced.
    ''' </summary>
    Private Function writeBuf(ByRef buf As Byte(), filename As String) As Boolean
        Try
            'Overwrite to the JPEG file
            Using app1_fs = New FileStream(filename, FileMode.Open, FileAccess.Write)
                app1_fs.Write(buf, 0, buf.Length)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "writeBuf関数でエラー")
            Return (False)
        End Try

        Return (True)
    End Function

End Module
End Namespace
