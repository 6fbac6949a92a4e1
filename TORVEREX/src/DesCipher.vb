Imports System.Text
Imports System.Security.Cryptography

Public Module DesCipher

    Const kLen As Integer = 9

    Dim bytIV(7) As Byte
    Dim bytKey(kLen - 1) As Byte
    Dim dato() As Byte

    Public Function Cripta(ByVal chiave As String, ByVal dati As String) As Byte()

        Dim bytChiave() As Byte
        bytChiave = stringaByte("-"c, chiave)

        Cripta = DESCrypt(dati, bytIV, bytChiave)

    End Function

    Public Function Decripta(ByVal chiave As String, ByVal dati() As Byte) As String

        Dim bytChiave() As Byte
        bytChiave = stringaByte("-"c, chiave)

        Decripta = DESDecrypt(dati, bytIV, bytChiave)

    End Function

    Public Function ByteArrayString(ByVal byt() As Byte) As String
        Dim i As Integer
        Dim Str As String = ""
        For i = 0 To byt.Length - 1
            Str = Str & Hex(byt(i)).PadLeft(2, "0"c) & " "
        Next
        Return Str
    End Function


    Public Function DESCrypt(ByVal str As String, ByVal bytIV() As Byte, ByVal bytKey() As Byte) As Byte()
        ' This converts a string to DES encrypted data. 
        Dim bytData() As Byte

        If str = Nothing Then str = "nulla!"

        Dim trmDES As ICryptoTransform = DES.Create.CreateEncryptor(bytKey, bytIV) ' dal parametro

        bytData = Encoding.UTF8.GetBytes(str)
        Return trmDES.TransformFinalBlock(bytData, 0, bytData.Length)

    End Function

    Public Function DESDecrypt(ByVal bytInput() As Byte, ByVal bytIV() As Byte, ByVal bytKey() As Byte) As String
        ' This does the reverse, i.e. converts DES encrypted data to string. 
        ' You must remember to use the same initialization vector and key
        ' as was used for encryption. For this reason, if you will ever need
        ' to use a different initialization vector and/or key, it is better to
        ' use a class for this.
        Dim bytOutput() As Byte
        Dim _DES As DES = DES.Create()
        Dim retVal As ICryptoTransform = _DES.CreateDecryptor(bytKey, bytIV)
        bytOutput = retVal.TransformFinalBlock(bytInput, 0, bytInput.Length)
        Return Encoding.UTF8.GetString(bytOutput)
    End Function

    Public Function DESByteCrypt(ByVal dato() As Byte, ByVal bytKey() As Byte) As Byte()

        Dim trmDES As ICryptoTransform = DES.Create.CreateEncryptor(bytKey, bytIV) ' dal parametro

        Return trmDES.TransformFinalBlock(dato, 0, dato.Length)

    End Function

    Public Function DESByteDecrypt(ByVal bytInput() As Byte, ByVal bytIV() As Byte, ByVal bytKey() As Byte) As String
        Dim bytOutput() As Byte
        Dim _DES As DES = DES.Create()
        Dim retVal As ICryptoTransform = _DES.CreateDecryptor(bytKey, bytIV)
        bytOutput = retVal.TransformFinalBlock(bytInput, 0, bytInput.Length)
        Return Encoding.UTF8.GetString(bytOutput)
    End Function

    Private Function HexToDec(ByVal h As String) As Long
        Return CType("&H" & h, Long)
    End Function


    Public Function stringaByte(ByVal sep As Char, ByVal riga As String) As Byte()
        Dim ris() As Byte

        Dim I As Integer

        Dim t As String = riga.ToUpper()
        Dim parti = t.Split(sep)

        ReDim ris(parti.Length - 1)
        I = 0

        For Each cha As String In parti
            ris(I) = CByte(HexToDec(cha))
            I += 1
        Next
        Return ris
    End Function
End Module
