' Byte-level helpers: ByteArrayCompare tests array equality through the C runtime's memcmp, while
' MidB and LenB slice and measure strings by their Shift_JIS byte counts instead of characters.
Imports System.Runtime.InteropServices
Imports System.Text

Module mdlByte
    Public Function ByteArrayCompare(ByVal a() As Byte, ByVal b() As Byte) As Boolean
        If (Object.ReferenceEquals(a, b)) Then
            Return True
        End If
        If (a Is Nothing OrElse b Is Nothing OrElse a.Length <> b.Length) Then
            Return False
        End If
        ' Only equal-length arrays reach memcmp, so the count fits both buffers; zero means every
        ' byte matches.
        Return memcmp(a, b, CType(a.Length, UIntPtr)) = 0
    End Function
 
    <DllImport("msvcrt.dll", CallingConvention:=CallingConvention.Cdecl)>
    Private Function memcmp(ByVal b1() As Byte, ByVal b2() As Byte, ByVal count As UIntPtr) As Integer
    End Function

    Public Function MidB(ByVal VstrTarget As String, _
                         ByVal VlngStart As Long, _
                         Optional ByVal VlngByteSize As Long = -1) As String

        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim bytes() As Byte = enc.GetBytes(VstrTarget)

        If VlngByteSize = -1 Then
            ' A 1-based start is read to the end: 10 bytes from start 4 gives 10-3 = 7 bytes.
            VlngByteSize = UBound(bytes) + 1 - (VlngStart - 1)
        End If

        MidB = enc.GetString(bytes, VlngStart - 1, VlngByteSize)

    End Function

    Public Function LenB(ByVal VstrTarget As String) As Long
        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim bytes() As Byte = enc.GetBytes(VstrTarget)

        ' UBound plus one is the byte count, so an empty string gives 0.
        LenB = UBound(bytes) + 1

    End Function
End Module
