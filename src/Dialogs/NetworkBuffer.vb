' Reads and writes big-endian fixed-point numbers, four-character ASCII tags and signed bytes at
' caller-chosen offsets in one public byte array. Each Read/Write pair splits a number into an
' integer word and a binary-fraction word, swaps each between host and network order with
' IPAddress, and maps signed storage types to unsigned values through the shared converters at the
' end. Offsets are not checked here; BitConverter or the array throws when a field runs past the
' end of Data.
Option Strict On
Option Explicit On


Namespace Dialogs
#Region "クラス定義"
''' <summary>
''' Byteバッファクラス
''' </summary>
''' <remarks></remarks>
Partial Class NetworkBuffer

    ''' <summary>
    ''' Shared by every accessor and replaceable by callers; stays Nothing if a constructor's Catch
    ''' swallows an error.
    ''' </summary>
    Public Data() As Byte

    '''<summary>
    '''コンストラクタ(容量指定版)
    '''</summary>
    '''<param name="byteSize">容量</param>
    '''<remarks></remarks>
    Public Sub New(ByVal byteSize As Integer)

        Try
            ' Size 0 gives an empty array (upper bound -1); a negative size throws in CByteSize
            ' and the empty Catch leaves Data as Nothing.
            ReDim Data(CByteSize(byteSize) - 1)
        Catch ex As Exception

        End Try
    End Sub
    '''<summary>
    '''コンストラクタ(バイト配列指定版)
    '''</summary>
    '''<param name="byteData">コピー元のバイト配列</param>
    '''<remarks></remarks>
    Public Sub New(ByVal byteData() As Byte)
        Try
            ' Copies into a new array, so later writes leave byteData untouched; a Nothing
            ' argument also ends in the Catch with Data left Nothing.
            ReDim Data(CByteSize(byteData.Length) - 1)
            Array.Copy(byteData, Data, byteData.Length)
        Catch ex As Exception

        End Try
    End Sub

    '''<summary>
    '''容量チェック: 負の容量は例外
    '''</summary>
    Private Shared Function CByteSize(ByVal byteSize As Integer) As Integer
        If byteSize < 0 Then
            Throw New ArgumentOutOfRangeException(NameOf(byteSize))
        End If
        Return byteSize
    End Function

    '''<summary>
    '''Byte型インデクサ
    '''</summary>
    '''<remarks></remarks>
    Default Public Property [Byte](ByVal idx As Integer) As Integer
        Get
            ' Stored values 128..255 read back negative, so a stored 200 returns -56.
            Return SignedByteFromByte(Data(idx))
        End Get
        Set(ByVal bytValue As Integer)
            ' Negative values gain 256 before storing, so -1 is stored as 255; values above 255 or
            ' below -256 overflow CByte and store 0 through the converter's Catch.
            Data(idx) = ByteFromSignedByte(bytValue)
        End Set
    End Property


    '''<summary>
    '''Float型読み込み
    '''</summary>
    '''<remarks></remarks>
    Public Function ReadFixed16(ByVal idx As Integer) As Double
        ' Signed 16-bit integer word followed by an unsigned 16-bit fraction in 1/65536 units:
        ' bytes 00 01 80 00 give 1 + 32768/65536 = 1.5.
        Dim int1 As Short = BitConverter.ToInt16(Data, idx)
        Dim int2 As Short = BitConverter.ToInt16(Data, idx + 2)
        Dim net1 As Short = Net.IPAddress.NetworkToHostOrder(int1)
        Dim net2 As Short = Net.IPAddress.NetworkToHostOrder(int2)
        Return net1 + Ushort2FromShort(net2) / 65536
    End Function

    '''<summary>
    '''Float型書き込み
    '''</summary>
    '''<remarks></remarks>
    Public Sub WriteFixed16(ByVal idx As Integer, ByVal dblValue As Double)
        ' Floor keeps the fraction non-negative: -1.25 becomes integer -2 and fraction 0.75*65536
        ' = 49152, which ReadFixed16 turns back into -1.25.
        Dim fW As Double = Math.Floor(dblValue)
        Dim fR As Double = Math.Floor((dblValue - fW) * 65536)
        ' Integer parts outside -32768..32767 make CShort throw OverflowException, which is not
        ' caught here.
        Dim net1 As Short = CShort(fW)
        Dim net2 As Short = Short2FromUshort(CInt(fR))
        Dim int1 As Short = Net.IPAddress.HostToNetworkOrder(net1)
        Dim int2 As Short = Net.IPAddress.HostToNetworkOrder(net2)
        Array.Copy(BitConverter.GetBytes(int1), 0, Data, idx, 2)
        Array.Copy(BitConverter.GetBytes(int2), 0, Data, idx + 2, 2)
    End Sub


    '''<summary>
    '''Float-U型読み込み
    '''</summary>
    '''<remarks></remarks>
    Public Function ReadUFixed16(ByVal idx As Integer) As Double
        Dim int1 As Short = BitConverter.ToInt16(Data, idx)
        Dim int2 As Short = BitConverter.ToInt16(Data, idx + 2)
        Dim net1 As Short = Net.IPAddress.NetworkToHostOrder(int1)
        Dim net2 As Short = Net.IPAddress.NetworkToHostOrder(int2)

        ' The integer word is unsigned too, so bytes FF FF 00 00 read as 65535 rather than -1.
        Return Ushort2FromShort(net1) + Ushort2FromShort(net2) / 65536
    End Function

    '''<summary>
    '''Float-U型書き込み
    '''</summary>
    '''<remarks></remarks>
    Public Sub WriteUFixed16(ByVal idx As Integer, ByVal dblValue As Double)
        Dim fW As Double = Math.Floor(dblValue)
        Dim fR As Double = Math.Floor((dblValue - fW) * 65536)
        ' Integer parts 32768..65535 are stored as the Short with the same bits, so 40000 is
        ' stored as -25536.
        Dim net1 As Short = Short2FromUshort(CInt(fW))
        Dim net2 As Short = Short2FromUshort(CInt(fR))
        Dim int1 As Short = Net.IPAddress.HostToNetworkOrder(net1)
        Dim int2 As Short = Net.IPAddress.HostToNetworkOrder(net2)
        Array.Copy(BitConverter.GetBytes(int1), 0, Data, idx, 2)
        Array.Copy(BitConverter.GetBytes(int2), 0, Data, idx + 2, 2)
    End Sub


    '''<summary>
    '''Float-W型読み込み
    '''</summary>
    '''<remarks></remarks>
    Public Function ReadUFixed32(ByVal idx As Integer) As Double
        Dim int1 As Integer = BitConverter.ToInt32(Data, idx)
        Dim int2 As Integer = BitConverter.ToInt32(Data, idx + 4)
        Dim net1 As Integer = Net.IPAddress.NetworkToHostOrder(int1)
        Dim net2 As Integer = Net.IPAddress.NetworkToHostOrder(int2)

        ' Eight bytes: an unsigned 32-bit integer followed by a fraction in 1/2^32 units.
        ' Uint4FromInt widens to Long, so bytes 80 00 00 00 00 00 00 00 read as 2147483648.
        Return Uint4FromInt(net1) + Uint4FromInt(net2) / 4294967296
    End Function

    '''<summary>
    '''Float-W型書き込み
    '''</summary>
    '''<remarks></remarks>
    Public Sub WriteUFixed32(ByVal idx As Integer, ByVal dblValue As Double)
        Dim fW As Double = Math.Floor(dblValue)
        ' A fraction of 0.5 gives 2147483648, which Int4FromUint stores as Integer.MinValue, the
        ' same bit pattern.
        Dim fR As Double = Math.Floor((dblValue - fW) * 4294967296)
        Dim net1 As Integer = Int4FromUint(CLng(fW))
        Dim net2 As Integer = Int4FromUint(CLng(fR))
        Dim int1 As Integer = Net.IPAddress.HostToNetworkOrder(net1)
        Dim int2 As Integer = Net.IPAddress.HostToNetworkOrder(net2)
        Array.Copy(BitConverter.GetBytes(int1), 0, Data, idx, 4)
        Array.Copy(BitConverter.GetBytes(int2), 0, Data, idx + 4, 4)
    End Sub


    '''<summary>
    '''String-H型読み込み
    '''</summary>
    '''<remarks></remarks>
    Public Function ReadAscii4(ByVal idx As Integer) As String
        ' ToInt32 then GetBytes use the same byte order, so bval copies Data(idx..idx+3)
        ' unchanged; text is not byte-swapped.
        Dim bval() As Byte = BitConverter.GetBytes(BitConverter.ToInt32(Data, idx))
        Dim n As Integer = 0
        ' n ends at the first zero byte, or at 4 after a full loop, so zero padding is dropped
        ' from the result.
        For n = 0 To 3
            If bval(n) = 0 Then Exit For
        Next
        Return Text.Encoding.ASCII.GetString(bval, 0, n)
    End Function

    '''<summary>
    '''String-H型書き込み
    '''</summary>
    '''<remarks></remarks>
    Public Sub WriteAscii4(ByVal idx As Integer, ByVal strValue As String)
        Dim bval() As Byte = Text.Encoding.ASCII.GetBytes(strValue)
        ' Longer strings are cut to four bytes and shorter ones are padded with zeros; non-ASCII
        ' characters encode as '?'.
        ReDim Preserve bval(3)
        Array.Copy(bval, 0, Data, idx, 4)
    End Sub

    '''<summary>
    '''2バイトへのコンバート(符号付き)
    '''</summary>
    '''<param name="int1">コンバート元の値</param>
    '''<returns>コンバート結果の値</returns>
    '''<remarks></remarks>
    Private Shared Function Short2FromUshort(ByVal int1 As Integer) As Short
        Try
            ' 32768..65535 map to the Short with the same bits, so 49152 becomes -16384. Values
            ' still outside Short range land in the Catch, and the function returns 0, the Short
            ' default.
            If int1 > Short.MaxValue Then
                Return CShort(int1 - UShort.MaxValue - 1)
            End If
            Return CShort(int1)
        Catch
        End Try
    End Function


    '''<summary>
    '''2バイトへのコンバート(2バイト符号なし)
    '''</summary>
    '''<param name="short1">コンバート元の値</param>
    '''<returns>コンバート後の値</returns>
    '''<remarks></remarks>
    Private Shared Function Ushort2FromShort(ByVal short1 As Short) As Integer
        Try
            ' Inverse mapping, so -16384 returns 49152.
            If short1 < 0 Then
                Return short1 + UShort.MaxValue + 1
            End If
            Return short1
        Catch
        End Try
    End Function


    '''<summary>
    '''4バイトへのコンバート(符号付き)
    '''</summary>
    '''<param name="long1">コンバート元の値</param>
    '''<returns>コンバート結果の値</returns>
    '''<remarks></remarks>
    Private Shared Function Int4FromUint(ByVal long1 As Long) As Integer
        Try
            ' 32-bit counterpart: 3000000000 becomes 3000000000 - 4294967296 = -1294967296;
            ' out-of-range input returns 0.
            If long1 > Integer.MaxValue Then
                Return CInt(long1 - UInteger.MaxValue - 1)
            End If
            Return CInt(long1)
        Catch
        End Try
    End Function


    '''<summary>
    '''4バイトへのコンバート(4バイト符号なし)
    '''</summary>
    '''<param name="int1">コンバート元の値</param>
    '''<returns>コンバート結果の値</returns>
    '''<remarks></remarks>
    Private Shared Function Uint4FromInt(ByVal int1 As Integer) As Long
        Try
            ' -1 returns 4294967295 as a Long.
            If int1 < 0 Then
                Return int1 + UInteger.MaxValue + 1
            End If
            Return int1
        Catch
        End Try
    End Function


    '''<summary>
    '''符号なしバイトへのコンバート
    '''</summary>
    '''<param name="int1">コンバート元の値</param>
    '''<returns>コンバート結果の値</returns>
    '''<remarks></remarks>
    Private Shared Function ByteFromSignedByte(ByVal int1 As Integer) As Byte
        Try
            If int1 < 0 Then
                Return CByte(int1 + Byte.MaxValue + 1)
            End If
            Return CByte(int1)
        Catch
        End Try
    End Function


    '''<summary>
    '''符号付きバイトへのコンバート
    '''</summary>
    '''<param name="byte1">コンバート元の値</param>
    '''<returns>コンバート結果の値</returns>
    '''<remarks></remarks>
    Private Shared Function SignedByteFromByte(ByVal byte1 As Byte) As Integer
        Try
            ' The threshold is 128; bytes from 128 up return byte1 - 256.
            If byte1 >= CByte((Byte.MaxValue + 1) \ 2) Then
                Return CInt(byte1) - Byte.MaxValue - 1
            End If
            Return byte1
        Catch
        End Try
    End Function

End Class
#End Region
End Namespace
