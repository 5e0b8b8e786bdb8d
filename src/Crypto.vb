Option Explicit On
Option Strict On

Imports System.Security.Cryptography
Imports System.Text

Public Class Crypto

    ''' <summary>
    ''' Returns a random string of sz characters, each drawn from the 95 printable ASCII characters
    ''' from space to tilde.
    ''' </summary>
    Public Shared Function Password(ByVal sz As Integer) As String
        Dim x As String
        Dim buf(3) As Byte

        ' An out-of-range size returns this message as the result instead of throwing, so callers
        ' must tell it apart from a real password.
        If (sz < 1) Or (sz > 80) Then Return "ERR - Invalid size requested!"
        x = " !""#$%&'()*+,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_`abcdefghijklmnopqrstuvwxyz{|}~"
        Password = ""
        Using rng As New RNGCryptoServiceProvider()
            While Password.Length < CInt(sz)
                rng.GetBytes(buf)
                ' Four random bytes are read as a UInt32 and reduced modulo 95 to index the
                ' alphabet.
                Password += x.Substring(CInt(BitConverter.ToUInt32(buf, 0) Mod CUInt(x.Length)), 1)
            End While
        End Using
    End Function


#Region "Cipher Functions"

    ''' <summary>
    ''' Same as the four-argument overload with Simple set to False, giving the rolling variant.
    ''' </summary>
    Public Shared Function f(ByVal Key As String, ByVal Encrypt As Boolean, ByVal Data As String) As String
        Return f(Key, Encrypt, Data, False)
    End Function

    Public Shared Function f(ByVal Key As String, ByVal Encrypt As Boolean, ByVal Data As String, ByVal Simple As Boolean) As String
        Dim x As String
        Dim s As String
        Dim i As Integer
        Dim j As Integer
        Dim roll As Integer
        Dim t As String
        Dim k As String

        If (Data = "") Or (Key = "") Then Return ""
        s = " !""#$%&'()*+,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_`abcdefghijklmnopqrstuvwxyz{|}~"
        ' With Simple, k is built from the reversed alphabet and s stays reversed; otherwise k
        ' uses the forward alphabet and s is reversed afterwards.
        If Simple Then s = StrReverse(s)

        'Setup substitution sequence
        For i = 1 To Len(Key)
            x = Mid(Key, i, 1)
            ' k starts as the key's distinct characters; the next loop appends every alphabet
            ' character not in the key, so k maps positions of s to substitutes.
            If InStr(k, x) = 0 Then k += x
        Next
        For i = 1 To Len(s)
            x = Mid(s, i, 1)
            If InStr(Key, x) = 0 Then k += x
        Next
        If Simple = False Then s = StrReverse(s) 'Put string back in correct order

        'Apply substitution cipher
        For i = 1 To Len(Data)
            x = Mid(Data, i, 1)
            If Encrypt Then
                j = InStr(s, x)
            Else
                j = InStr(k, x)
            End If

            ' Characters outside the alphabet pass through unchanged and leave s unrotated, so
            ' both directions stay in step.
            If j <= 0 Then ' If character not found, pass it thru
                t = t + x
            Else
                If Encrypt Then
                    t = t + Mid(k, j, 1)
                    ' Both directions take roll from the ciphertext character's position in the
                    ' current s, so decryption rebuilds the same rotations.
                    roll = InStr(s, Right(t, 1))
                Else
                    t = t + Mid(s, j, 1)
                    roll = InStr(s, x)
                End If
                If Not Simple Then
                    ' Example: roll 10 at i = 1 gives 11 Mod 95 + 1 = 12, so the next line rotates
                    ' s left by 11; k never changes.
                    roll = (roll + i) Mod Len(s) + 1 'Roll s roll-characters to left
                    s = Mid(s, roll) + Left(s, roll - 1) 'Make new ranking
                End If
            End If
        Next
        f = t
    End Function

    Public Shared Function AscToHex(ByVal s As String) As String
        Dim x As String
        Dim i As Integer

        For i = 0 To Len(s) - 1
            ' Each character's Asc code is written as two lowercase hex digits.
            x = Format(Asc(s.Substring(i, 1)), "x2")
            AscToHex += x
        Next

    End Function

    Public Shared Function HexToAsc(ByVal s As String) As String
        Dim x As String
        Dim i As Integer

        For i = 0 To Len(s) - 1 Step 2
            x = CStr(Chr(CInt(Val("&H" + s.Substring(i, 2)))))
            HexToAsc += x
        Next

    End Function

    Public Shared Function HexEncode(ByVal szText As String) As String
        Dim ch As Char
        Dim sb As StringBuilder, szHex As String

        sb = New StringBuilder()
        For Each ch In szText
            ' Hex gives uppercase digits; codes above FF produce more than two digits.
            szHex = Hex(Convert.ToInt32(ch))
            If szHex.Length = 1 Then sb.Append("0")
            sb.Append(szHex)
        Next
        Return sb.ToString()

    End Function

    Public Shared Function HexDecode(ByVal szHex As String) As String
        Dim i, n, n1 As Integer
        Dim sb As StringBuilder

        sb = New StringBuilder()
        ' Odd-length input returns an empty string.
        If (szHex.Length Mod 2) = 1 Then Return ""
        n = CInt(szHex.Length / 2)

        For i = 0 To n - 1
            n1 = Convert.ToInt32(szHex.Substring(i * 2, 2), 16)
            sb.Append(Convert.ToChar(n1))
        Next

        Return sb.ToString()
    End Function
#End Region

End Class
