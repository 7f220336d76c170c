' Byte-level helpers: an array equality test backed by the C runtime's memcmp, and Shift_JIS
' byte-position substring and length functions like VB6's MidB and LenB.
Imports System.Runtime.InteropServices

Module mdlByte

    ''' <summary>
    ''' メモリ比較
    ''' </summary>
    <DllImport("msvcrt.dll", EntryPoint:="memcmp", CallingConvention:=CallingConvention.Cdecl)>
    Private Function memcmp(ByVal b1 As Byte(), ByVal b2 As Byte(), ByVal count As UIntPtr) As Integer
    End Function

    ''' <summary>
    ''' バイト配列の比較
    ''' </summary>
    ''' <returns>True:一致　False:不一致</returns>
    Public Function ByteArrayCompare(ByVal b1 As Byte(), ByVal b2 As Byte()) As Boolean
        ' The length is checked before memcmp, so it never reads past either array; two empty
        ' arrays compare equal.
        If b1 Is b2 Then
            Return True
        ElseIf b1 Is Nothing OrElse b2 Is Nothing OrElse b1.Length <> b2.Length Then
            Return False
        Else
            Return memcmp(b1, b2, New UIntPtr(CUInt(b1.Length))) = 0
        End If
    End Function

    ''' <summary>
    ''' バイト単位の文字列切り出し
    ''' </summary>
    Public Function MidB(ByVal VstrTarget As String, _
                         ByVal VlngStart As Long, _
                         Optional ByVal VlngByteSize As Long = -1) As String
        Dim bytTarget() As Byte
        Dim encSjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        bytTarget = encSjis.GetBytes(VstrTarget)
        If VlngByteSize = -1 Then VlngByteSize = UBound(bytTarget) + 1 - (VlngStart - 1)

        ' VlngStart is 1-based and -1 means up to the end; in Shift_JIS each kana is 2 bytes, so
        ' MidB("あいう", 3, 2) returns "い".
        Return encSjis.GetString(bytTarget, CInt(VlngStart - 1), CInt(VlngByteSize))
    End Function

    ''' <summary>
    ''' バイト単位の文字列長
    ''' </summary>
    Public Function LenB(ByVal VstrTarget As String) As Long
        Dim bytTarget() As Byte
        Dim encSjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        bytTarget = encSjis.GetBytes(VstrTarget)

        ' An empty string gives an upper bound of -1, so the length is 0.
        Return UBound(bytTarget) + 1
    End Function

End Module
