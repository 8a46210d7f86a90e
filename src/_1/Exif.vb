' Reads a fixed set of photo metadata from an image file and exposes it through read-only
' properties, mostly as numbers or readable labels. CreateExif is the only method that fills the
' fields. It loads the file through System.Drawing, takes width and height from the decoded image,
' then walks the image's property items and dispatches on each item's Id. Rational items are split
' into two 32-bit halves and divided, enumerated codes go through the private Set* lookups, and
' text goes through toStrings. Callers must run CreateExif before reading the properties; until
' then the fields hold their initial zero, empty or default values.
Imports System.Drawing.Imaging

Namespace _1
Public Class Exif
    '0th IFD
    Private _ImageWidth As UInt32
    Private _ImageLength As UInt32
    Private _BitsPerSample As UInt16
    ''' <summary>
    ''' Label fields start empty, and CreateExif leaves them that way for tags the file lacks.
    ''' </summary>
    Private _Make As String = ""
    Private _Model As String = ""
    Private _Orientation As String = ""
    ''' <summary>
    ''' Rounded whole-number quotients of the rational value: 72/1 stays 72, and 2999/10 = 299.9
    ''' becomes 300.
    ''' </summary>
    Private _XResolution As UInt32
    Private _YResolution As UInt32
    Private _ResolutionUnit As String = ""
    Private _CreatorTool As String = ""
    'Exif IFD
    Private _ExposureTime As Decimal
    Private _FNumber As Decimal
    Private _ExposureProgram As String = ""
    Private _ISOSpeedRatings As UInt16
    ''' <summary>
    ''' Each date keeps the default DateTime value until a tag parses in the exact Exif layout.
    ''' </summary>
    Private _DateTimeOriginal As DateTime
    Private _DateTimeDigitized As DateTime
    Private _DateTimeEdit As DateTime
    Private _ExposureBiasValue As Decimal
    Private _MeteringMode As String = ""
    Private _Flash As String = ""
    ''' <summary>
    ''' Rounded like the resolutions: 185/10 = 18.5 becomes 18, since Math.Round on a Double rounds
    ''' halves to the even neighbour.
    ''' </summary>
    Private _FocalLength As UInt32
    Private _ColorSpace As String = ""
    Private _SensingMethod As String = ""
    Private _ExposureMode As String = ""
    Private _WhiteBalance As String = ""
    Private _FocalLengthIn35mmFilm As UInt16

#Region "Property"
    '0th IFD
    Public ReadOnly Property ImageWidth() As UInt32
        Get
            Return Me._ImageWidth
        End Get
    End Property
    Public ReadOnly Property ImageLength() As UInt32
        Get
            Return Me._ImageLength
        End Get
    End Property
    Public ReadOnly Property BitsPerSample() As UInt16
        Get
            Return Me._BitsPerSample
        End Get
    End Property
    Public ReadOnly Property Make() As String
        Get
            Return Me._Make
        End Get
    End Property
    Public ReadOnly Property Model() As String
        Get
            Return Me._Model
        End Get
    End Property
    Public ReadOnly Property Orientation() As String
        Get
            Return Me._Orientation
        End Get
    End Property
    Public ReadOnly Property XResolution() As UInt32
        Get
            Return Me._XResolution
        End Get
    End Property
    Public ReadOnly Property YResolution() As UInt32
        Get
            Return Me._YResolution
        End Get
    End Property
    Public ReadOnly Property ResolutionUnit() As String
        Get
            Return Me._ResolutionUnit
        End Get
    End Property
    Public ReadOnly Property CreatorTool() As String
        Get
            Return Me._CreatorTool
        End Get
    End Property

    'Exif IFD
    Public ReadOnly Property ExposureTime() As Decimal
        Get
            Return Me._ExposureTime
        End Get
    End Property
    Public ReadOnly Property ExposureTimeString() As String
        Get
            '--------------------復帰値初期化--------------------
            Dim ret As String = ""
            '--------------------復帰値初期化--------------------
            Try

                ' Shows the exposure as a reciprocal: 0.004 s gives 1/250. An exposure of 0 makes
                ' the Decimal division throw, and the Catch turns that into an empty string.
                ' One second or longer is shown in seconds: 2 s gives 2.
                If Me._ExposureTime >= 1 Then
                    ret = Me._ExposureTime.ToString()
                Else
                    ' Math.Round on a Decimal also rounds halves to even, so 0.4 s gives 1/0.4 =
                    ' 2.5 and shows as 1/2.
                    ret = String.Format("1/{0}", Math.Round(1 / Me._ExposureTime))
                End If


            Catch ex As Exception

            End Try
            '--------------------復帰値--------------------
            Return ret
            '--------------------復帰値--------------------
        End Get
    End Property
    Public ReadOnly Property FNumber() As Decimal
        Get
            Return Me._FNumber
        End Get
    End Property
    Public ReadOnly Property ExposureProgram() As String
        Get
            Return Me._ExposureProgram
        End Get
    End Property
    Public ReadOnly Property ISOSpeedRatings() As UInt16
        Get
            Return Me._ISOSpeedRatings
        End Get
    End Property
    ''' <summary>
    ''' This is the only property with a setter, so a caller can override the capture time; a later
    ''' CreateExif on a file whose date parses replaces the caller's value.
    ''' </summary>
    Public Property DateTimeOriginal() As DateTime
        Get
            Return Me._DateTimeOriginal
        End Get
        Set(ByVal value As DateTime)
            Me._DateTimeOriginal = value
        End Set
    End Property
    Public ReadOnly Property DateTimeDigitized() As DateTime
        Get
            Return Me._DateTimeDigitized
        End Get
    End Property
    Public ReadOnly Property DateTimeEdit() As DateTime
        Get
            Return Me._DateTimeEdit
        End Get
    End Property
    Public ReadOnly Property ExposureBiasValue() As Decimal
        Get
            Return Me._ExposureBiasValue
        End Get
    End Property
    Public ReadOnly Property MeteringMode() As String
        Get
            Return Me._MeteringMode
        End Get
    End Property
    Public ReadOnly Property Flash() As String
        Get
            Return Me._Flash
        End Get
    End Property
    Public ReadOnly Property FocalLength() As UInt32
        Get
            Return Me._FocalLength
        End Get
    End Property
    Public ReadOnly Property ColorSpace() As String
        Get
            Return Me._ColorSpace
        End Get
    End Property
    Public ReadOnly Property SensingMethod() As String
        Get
            Return Me._SensingMethod
        End Get
    End Property
    Public ReadOnly Property ExposureMode() As String
        Get
            Return Me._ExposureMode
        End Get
    End Property
    Public ReadOnly Property WhiteBalance() As String
        Get
            Return Me._WhiteBalance
        End Get
    End Property
    Public ReadOnly Property FocalLengthIn35mmFilm() As UInt16
        Get
            Return Me._FocalLengthIn35mmFilm
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Fills the fields from the property items of the file named, opened from its path. It
    ''' returns True when it finishes, and False when the file cannot be opened or decoded as an
    ''' image. A tag that is absent leaves its field unchanged, so an instance reused for a second
    ''' file keeps values from the first.
    ''' </summary>
    Public Function CreateExif(ByVal fileName As String) As Boolean
        Dim ret As Boolean = False

        Dim iReadImage As Image
        Try
            ' FromFile throws on a missing file or on data it cannot decode, and this happens
            ' before any field is touched, so a False result leaves the instance exactly as it
            ' was.
            iReadImage = Image.FromFile(fileName)
        Catch ex As Exception
            Return ret
        End Try

        Me._ImageWidth = CUInt(iReadImage.Width)
        Me._ImageLength = CUInt(iReadImage.Height)

        ' Only ids named in the Select are read and all other items are skipped; if an id appears
        ' twice, the later item overwrites the earlier one.
        For Each p As PropertyItem In iReadImage.PropertyItems
            Select Case p.Id
                Case 271
                    ' Text items are NUL-terminated ASCII, which toStrings decodes and trims.
                    Me._Make = toStrings(p.Value)
                Case 272
                    Me._Model = toStrings(p.Value)
                Case 274
                    ' Short-valued items take their code from the first two bytes of Value, and
                    ' the matching lookup turns it into a label.
                    Me._Orientation = SetOrientation(BitConverter.ToUInt16(p.Value, 0))
                Case 282
                    Try
                        ' A rational is two unsigned 32-bit integers, with the numerator in bytes
                        ' 0-3 and the denominator in bytes 4-7. VB's / divides as Double, so a
                        ' zero denominator gives Infinity or NaN, which CUInt rejects by throwing.
                        ' That exception, like the one from a Value too short to hold both halves,
                        ' is swallowed here, and the field keeps its previous value.
                        Me._XResolution = CUInt(Math.Round(BitConverter.ToUInt32(p.Value, 0) / BitConverter.ToUInt32(p.Value, 4)))
                    Catch ex As Exception

                    End Try
                Case 283
                    Try
                        ' Uses the same conversion as XResolution; the two items are read
                        ' independently, so a file may set one and not the other.
                        Me._YResolution = CUInt(Math.Round(BitConverter.ToUInt32(p.Value, 0) / BitConverter.ToUInt32(p.Value, 4)))
                    Catch ex As Exception

                    End Try
                Case 296
                    ' The unit is stored only as a label, so XResolution and YResolution carry no
                    ' unit of their own.
                    Me._ResolutionUnit = SetResolutionUnit(BitConverter.ToUInt16(p.Value, 0))
                Case 305
                    Me._CreatorTool = toStrings(p.Value)
                Case 33434
                    Try
                        ' Uses the same split as the resolutions but is not rounded: 1 and 250
                        ' give CDec(0.004) = 0.004. A zero denominator makes CDec throw on
                        ' Infinity or NaN, and the Catch swallows it.
                        Me._ExposureTime = CDec(BitConverter.ToUInt32(p.Value, 0) / BitConverter.ToUInt32(p.Value, 4))
                    Catch ex As Exception

                    End Try
                Case 33437
                    Try
                        Me._FNumber = CDec(BitConverter.ToUInt32(p.Value, 0) / BitConverter.ToUInt32(p.Value, 4))
                    Catch ex As Exception

                    End Try
                Case 34850
                    Me._ExposureProgram = SetExposureProgram(BitConverter.ToUInt16(p.Value, 0))
                Case 34855
                    ' ISO and the 35 mm focal length are stored as the raw 16-bit number, with no
                    ' lookup.
                    Me._ISOSpeedRatings = BitConverter.ToUInt16(p.Value, 0)
                Case 36867
                    ' A value not in the Exif date layout, such as a blank date, leaves the field
                    ' unchanged, as an absent tag does.
                    Dim iDateTimeOriginal As DateTime
                    If DateTime.TryParseExact(toStrings(p.Value), "yyyy:MM:dd HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, iDateTimeOriginal) Then Me._DateTimeOriginal = iDateTimeOriginal
                Case 36868
                    Dim iDateTimeDigitized As DateTime
                    If DateTime.TryParseExact(toStrings(p.Value), "yyyy:MM:dd HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, iDateTimeDigitized) Then Me._DateTimeDigitized = iDateTimeDigitized
                Case 306
                    Dim iDateTimeEdit As DateTime
                    ' The edit date uses the same parse and fallback as the two capture dates.
                    If DateTime.TryParseExact(toStrings(p.Value), "yyyy:MM:dd HH:mm:ss", Nothing, Globalization.DateTimeStyles.None, iDateTimeEdit) Then Me._DateTimeEdit = iDateTimeEdit
                Case 37380
                    Try
                        ' Unlike the other rationals, both halves are signed, so a negative
                        ' compensation survives: -2 and 3 give about -0.667 rather than a huge
                        ' unsigned quotient.
                        Me._ExposureBiasValue = CDec(BitConverter.ToInt32(p.Value, 0) / BitConverter.ToInt32(p.Value, 4))
                    Catch ex As Exception

                    End Try
                Case 37383
                    Me._MeteringMode = SetMeteringMode(BitConverter.ToUInt16(p.Value, 0))
                Case 37385
                    Me._Flash = SetFlash(BitConverter.ToUInt16(p.Value, 0))
                Case 37386
                    Try
                        Me._FocalLength = CUInt(Math.Round(BitConverter.ToUInt32(p.Value, 0) / BitConverter.ToUInt32(p.Value, 4)))
                    Catch ex As Exception

                    End Try
                Case 40961
                    Me._ColorSpace = SetColorSpace(BitConverter.ToUInt16(p.Value, 0))
                Case 41495
                    Me._SensingMethod = SetSensingMethod(BitConverter.ToUInt16(p.Value, 0))
                Case 41986
                    Me._ExposureMode = SetExposureMode(BitConverter.ToUInt16(p.Value, 0))
                Case 41987
                    Me._WhiteBalance = SetWhiteBalance(BitConverter.ToUInt16(p.Value, 0))
                Case 41989
                    Me._FocalLengthIn35mmFilm = BitConverter.ToUInt16(p.Value, 0)
            End Select
        Next

        ' Image.FromFile keeps the file open until the image is disposed; disposing here releases
        ' it.
        iReadImage.Dispose()

        Return True
    End Function

    ''' <summary>
    ''' Maps orientation codes 1 to 8 to a text description of the stored rotation or mirroring; any
    ''' other code gives an empty string.
    ''' </summary>
    Private Function SetOrientation(ByVal val As UInt16) As String
        Select Case val
            Case 1
                Return "Horizontal(normal)"
            Case 2
                Return "Mirror horizontal"
            Case 3
                Return "Rotate 180"
            Case 4
                Return "Mirror vertical"
            Case 5
                Return "Mirror horizontal and rotate 270 CW"
            Case 6
                Return "Rotate 90 CW"
            Case 7
                Return "Mirror horizontal and rotate 90 CW"
            Case 8
                Return "Rotate 270 CW"
            Case Else
                Return ""
        End Select
    End Function
    Private Function SetResolutionUnit(ByVal val As UInt16) As String
        Select Case val
            Case 1
                Return "None"
            Case 2
                Return "inches"
            Case 3
                Return "cm"
            Case Else
                Return ""
        End Select
    End Function
    Private Function SetExposureProgram(ByVal val As UInt16) As String
        Select Case val
            Case 0
                Return "Not Defined"
            Case 1
                Return "Manual"
            Case 2
                Return "Program AE"
            Case 3
                Return "Aperture-priority AE"
            Case 4
                Return "Shutter speed priority AE"
            Case 5
                Return "Creative(Slow speed)"
            Case 6
                Return "Action(High speed)"
            Case 7
                Return "Portrait"
            Case 8
                Return "Landscape"
            Case 9
                Return "Bulb"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Code 255 is listed separately from 0 to 6, so codes 7 to 254 fall through to an empty
    ''' string.
    ''' </summary>
    Private Function SetMeteringMode(ByVal val As UInt16) As String
        Select Case val
            Case 0
                Return "Unknown"
            Case 1
                Return "Average"
            Case 2
                Return "Center-weighted average"
            Case 3
                Return "Spot"
            Case 4
                Return "Multi-spot"
            Case 5
                Return "Multi-segment"
            Case 6
                Return "Partial"
            Case 255
                Return "Other"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Matches whole values, not individual bits, so any code missing from this list gives an empty
    ''' string, even one that combines listed conditions differently.
    ''' </summary>
    Private Function SetFlash(ByVal val As UInt16) As String
        Select Case val
            Case 0
                Return "No Flash"
            Case 1
                Return "Fired"
            Case 5
                Return "Fired, Return not detected"
            Case 7
                Return "Fired, Return detected"
            Case 8
                Return "On, Did not fire"
            Case 9
                Return "On, Fired"
            Case 13
                Return "On, Return not detected"
            Case 15
                Return "On, Return detected"
            Case 16
                Return "Off, Did not fire"
            Case 20
                Return "Off, Did not fire, Return not detected"
            Case 24
                Return "Auto, Did not fire"
            Case 25
                Return "Auto, Fired"
            Case 29
                Return "Auto, Fired, Return not detected"
            Case 31
                Return "Auto, Fired, Return detected"
            Case 32
                Return "No flash function"
            Case 48
                Return "Off, No flash function"
            Case 65
                Return "Fired, Red-eye reduction"
            Case 69
                Return "Fired, Red-eye reduction, Return not detected"
            Case 71
                Return "Fired, Red-eye reduction, Return detected"
            Case 73
                Return "On, Red-eye reduction"
            Case 77
                Return "On, Red-eye reduction, Return not detected"
            Case 79
                Return "On, Red-eye reduction, Return detected"
            Case 80
                Return "Off, Red-eye reduction"
            Case 88
                Return "Auto, Did not fire, Red-eye reduction"
            Case 89
                Return "Auto, Fired, Red-eye reduction"
            Case 93
                Return "Auto, Fired, Red-eye reduction, Return not detected"
            Case 95
                Return "Auto, Fired, Red-eye reduction, Return detected"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Codes 65533 to 65535 sit at the top of the UInt16 range, and the parameter type holds them
    ''' without overflow.
    ''' </summary>
    Private Function SetColorSpace(ByVal val As UInt16) As String
        Select Case val
            Case 1
                Return "sRGB"
            Case 2
                Return "Adobe RGB"
            Case 65533
                Return "Wide Gamut RGB"
            Case 65534
                Return "ICC Profile"
            Case 65535
                Return "Uncalibrated"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Code 6 is not listed and, like any other unlisted code, gives an empty string.
    ''' </summary>
    Private Function SetSensingMethod(ByVal val As UInt16) As String
        Select Case val
            Case 1
                Return "Not defined"
            Case 2
                Return "One-chip color area"
            Case 3
                Return "Two-chip color area"
            Case 4
                Return "Three-chip color area"
            Case 5
                Return "Color sequential area"
            Case 7
                Return "Trilinear"
            Case 8
                Return "Color sequential linear"
            Case Else
                Return ""
        End Select
    End Function
    Private Function SetExposureMode(ByVal val As UInt16) As String
        Select Case val
            Case 0
                Return "Auto"
            Case 1
                Return "Manual"
            Case 2
                Return "Auto bracket"
        End Select
    End Function
    Private Function SetWhiteBalance(ByVal val As UInt16) As String
        Select Case val
            Case 0
                Return "Auto"
            Case 1
                Return "Manual"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Encoding.ASCII turns any byte above 127 into '?', and Trim removes NUL characters from both
    ''' ends only. The bytes of Canon followed by a zero give "Canon", while a NUL in the middle
    ''' stays in the string.
    ''' </summary>
    Private Function toStrings(ByVal str() As Byte) As String
        Dim val As String = System.Text.Encoding.ASCII.GetString(str)
        val = val.Trim(System.Convert.ToChar(0))
        Return val
    End Function
End Class
End Namespace
