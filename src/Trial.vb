''' <summary>
''' Converts a date string to encrypted text and back with RC4 through StartUp.prf, in two formats,
''' and records an install value in the machine registry. strEncodeDate places the encrypted bytes
''' at offset 2 of a 30-byte buffer of random filler and hex-encodes it to 60 characters, and
''' strDecodeDate skips those first 2 bytes and decrypts at most 14. strEncodeDate2 sets each byte's
''' high bit before encrypting and outputs Base64, and strDecodeDate2 reverses those steps. Each
''' decoder needs the same key as its encoder.
''' </summary>
Module Trial

    Private Function strByteToHex(ByVal bytCode As Byte) As String
        Dim strHex As String

        strHex = Hex(bytCode)
        ' Hex gives no leading zero, so a single digit is padded: 10 becomes "A" and then "0A"; a
        ' byte never needs more than two digits.
        If (strHex.Length <= 1) Then
            strHex = "0" + strHex
        End If

        strByteToHex = strHex

    End Function
    Friend Function strEncodeDate(ByVal strInput As String, ByVal strKey As String) As String
        Dim bytData() As Byte
        Dim bytKey() As Byte
        Dim intI As Short
        Dim bytExtraData() As Byte
        Dim strEncoded As String

        ReDim bytExtraData(29)

        Randomize()
        For intI = 0 To 29
            ' Int(255 * Rnd) + 1 gives filler bytes from 1 to 255, never 0.
            bytExtraData(intI) = CByte(Int((255 * Rnd()) + 1))
        Next intI

        bytData = System.Text.Encoding.Default.GetBytes(strInput)
        bytKey = System.Text.Encoding.Default.GetBytes(strKey)

        StartUp.prf.EncryptRC4(bytData, bytKey)

        ' Data starts at index 2, so input longer than 28 bytes runs past the 30-byte buffer and
        ' throws.
        For intI = 0 To UBound(bytData)
            bytExtraData(intI + 2) = bytData(intI)
        Next intI

        strEncoded = ""
        ' Output is always 60 hex characters, and bytes after the data keep their random filler.
        For intI = 0 To 29
            strEncoded = strEncoded & strByteToHex(bytExtraData(intI))
        Next

        strEncodeDate = strEncoded

    End Function

    Public Function strDecodeDate(ByVal strInput As String, ByVal strKey As String) As String
        Dim bytData() As Byte
        Dim bytKey() As Byte
        Dim strEncoded As String
        Dim intI As Short
        Dim strHexData As String
        Dim intLength As Short

        ' Skipping 4 characters drops the 2 leading filler bytes; a 60-character input yields
        ' characters 4 to 31, which are 14 bytes.
        strEncoded = strInput.Substring(4, CInt(IIf(strInput.Length > 32, 28, (strInput.Length - 4))))
        intLength = CShort(strEncoded.Length / 2)

        ReDim bytData(intLength - 1)
        For intI = 0 To intLength - 1
            strHexData = strEncoded.Substring(intI * 2, 2)
            bytData(intI) = CByte(CShort("&H" + strHexData))
        Next

        bytKey = System.Text.Encoding.Default.GetBytes(strKey)

        StartUp.prf.DecryptRC4(bytData, bytKey)

        ' The result has one character per decoded byte, so filler past the original text is
        ' decrypted along with it.
        strDecodeDate = System.Text.Encoding.Default.GetString(bytData)

    End Function

    Public Function strEncodeDate2(ByVal strInput As String, ByVal strKey As String) As String
        Dim bytData() As Byte
        Dim bytKey() As Byte
        Dim intI As Short

        bytData = System.Text.Encoding.Default.GetBytes(strInput)

        For intI = 0 To UBound(bytData)
            ' Sets the high bit, so "2" (&H32) becomes &HB2; the decoder clears it again, so only
            ' 7-bit characters survive the round trip.
            bytData(intI) = CByte(&H80 Or bytData(intI))
        Next intI

        bytKey = System.Text.Encoding.Default.GetBytes(strKey)

        StartUp.prf.EncryptRC4(bytData, bytKey)

        strEncodeDate2 = Convert.ToBase64String(bytData)

    End Function

    Public Function strDecodeDate2(ByVal strInput As String, ByVal strKey As String) As String
        Dim bytData() As Byte
        Dim bytKey() As Byte
        Dim intI As Short

        bytData = Convert.FromBase64String(strInput)

        bytKey = System.Text.Encoding.Default.GetBytes(strKey)

        StartUp.prf.DecryptRC4(bytData, bytKey)

        For intI = 0 To UBound(bytData)
            bytData(intI) = CByte(&H7F And bytData(intI))
        Next intI
        strDecodeDate2 = System.Text.Encoding.Default.GetString(bytData)

    End Function

    Friend Function SaveInstallDate(ByVal strProductName As String, ByVal strInput As String) As Boolean
        Dim ApplicationKey As Microsoft.Win32.RegistryKey = Nothing
        Dim Result As Boolean = False

        Try
            ' The value is written only when the key does not yet exist, so an existing value is
            ' never overwritten and the function returns False; exceptions are caught and also
            ' give False.
            ApplicationKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\VelneFen\" & strProductName & "\Install")

            If ApplicationKey Is Nothing Then
                ApplicationKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("SOFTWARE\VelneFen\" & strProductName & "\Install")
                If Not ApplicationKey Is Nothing Then
                    ApplicationKey.SetValue("Date", strInput)
                    Result = True
                End If
            End If
        Catch ex As Exception

        Finally
            If Not ApplicationKey Is Nothing Then
                ApplicationKey.Close()
            End If
        End Try

        SaveInstallDate = Result

    End Function


End Module
