Imports UuidDotNetWrapper


Public Class clsLicense
    ''' <summary>
    ''' Last 12 characters of the serial read in the constructor. ValidateLicense accepts a key only
    ''' when Decode returns exactly this string, so a serial shorter than 12 characters is kept
    ''' whole and must match in full.
    ''' </summary>
    Private m_strSerialNumber As String
    Private oUuid As New UuidWrapper


    Public ReadOnly Property ProductID() As String
        Get

            Return m_strSerialNumber

        End Get
    End Property

    Public ReadOnly Property License() As String
        Get

            ' Each read goes back to the license file through ReadLicenseKey, so the value follows
            ' the last successful write made by ValidateLicense.
            Return ReadLicenseKey()

        End Get
    End Property

    Public Sub New()

        Dim str As String
        Dim n, a As Integer

        Dim strTemp As String
        Try
            str = oUuid.GetSer()
        Catch ex As Exception
            MsgBox(ex.Message & " - " & ex.ToString, , "UUID Error")
        End Try

        a = str.Length
        If a < 12 Then
            strTemp = str
        Else
            ' Keeps only the rightmost 12 characters: for a 20-character serial, n = 20 - 12 + 1 =
            ' 9, and Mid from position 9 returns characters 9 to 20.
            n = a - 12 + 1
            strTemp = Mid(str, n)

        End If

        m_strSerialNumber = strTemp

    End Sub
    ''' <summary>
    ''' Removes every colon and uppercases the rest, so "ab:cd:ef" becomes "ABCDEF"; a string with
    ''' no colon comes back whole and uppercased.
    ''' </summary>
    Private Function StripColons(ByVal strInput As String) As String
        Dim nCurBlock, nNextBlock As Integer

        nCurBlock = 1
        nNextBlock = 1
        Dim strTemp As String
        strTemp = ""

        nNextBlock = InStr(nCurBlock, strInput, ":")


        Do While nNextBlock > 0
            strTemp = strTemp & Mid(strInput, nCurBlock, nNextBlock - nCurBlock)
            nCurBlock = nNextBlock + 1
            nNextBlock = InStr(nCurBlock, strInput, ":")
        Loop

        ' Appends the tail after the last colon. When no colon was found, nCurBlock is still 1 and
        ' the whole input is taken.
        strTemp = strTemp & Right(strInput, Len(strInput) - nCurBlock + 1)

        Trim(strTemp)

        StripColons = strTemp.ToUpper
    End Function

    ''' <summary>
    ''' Scans the license file line by line for the first line starting with the case-sensitive
    ''' prefix "License;" and returns the text after it in uppercase. Reading stops at the first
    ''' empty line, and any exception, such as a missing file, makes the result the empty string.
    ''' </summary>
    Private Function ReadLicenseKey() As String

        Try
            Dim strRL As String
            Dim oReader As New System.IO.StreamReader("\File Store\RFlex\RFlexLicense.txt")
            Dim strLic As String

            Do

                strRL = oReader.ReadLine
                strRL.Trim()


                If Left(strRL, 8) = "License;" Then
                    strLic = Mid(strRL, 9, Len(strRL) - 8)
                    Exit Do
                End If

            Loop Until strRL = ""

            oReader.Close()

            Return strLic.ToUpper
        Catch
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Overwrites the license file with a single "License;" line, dropping any other content, and
    ''' reports failure as False instead of throwing.
    ''' </summary>
    Private Function WriteLicenseKey(ByVal strLicense As String) As Boolean
        Try
            Dim oWriter As New System.IO.StreamWriter("\File Store\RFlex\RFlexLicense.txt", False)

            oWriter.WriteLine("License;" & strLicense)
            oWriter.Close()

            Return True

        Catch ex As Exception

            Return False
        End Try


    End Function

    ''' <summary>
    ''' With no argument, the stored key is checked. A supplied key is uppercased and decoded, and
    ''' when it decodes to the serial tail it is written to the file, so later calls without an
    ''' argument and the License property find it.
    ''' </summary>
    Public Function ValidateLicense(Optional ByVal _strLicense As String = "") As Boolean
        Dim strLicense, strLic As String

        If _strLicense = "" Then
            strLicense = ReadLicenseKey()
        Else
            strLicense = _strLicense.ToUpper()
        End If

        If strLicense <> "" Then

            ' Decode produces 12 hex digits only when the key passes both checksums; otherwise it
            ' returns without hex digits.
            strLic = Decode(strLicense.ToUpper)
        End If


        If m_strSerialNumber = strLic Then
            WriteLicenseKey(strLicense)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Keeps only hex characters and requires exactly 16 of them, read as eight bytes. Bytes 7 and
    ''' 6 are checked as checksums over the bytes before them, then bytes 0 to 5 are inverted and
    ''' emitted in the order 5, 0, 3, 1, 4, 2 as 12 hex digits. z records the first failed check,
    ''' and every later stage is skipped once it is set.
    ''' </summary>
    Private Function Decode(ByVal szHexData As String) As String
        Dim z As Boolean
        Dim i As Integer
        Dim oDec As Long
        Dim lMultiplier As Long
        Dim nMultiplier As Integer
        Dim szHexCharacter As String
        Dim szHexArray() As String
        Dim nHexIntArray() As Integer
        Dim szOldHexString As String
        Dim szNewHexString As String

        ' string manipulation functions available to VB programmers: 1 - based so beware.
        ' check the validity of the data by verifying there are 16 digits 0 - 9 or A - F
        ' if not valid, the result will be empty

        Dim szOriginalData As String

        szOriginalData = UCase(szHexData)
        Dim LenData As Integer = Len(szOriginalData)
        For i = 1 To LenData
            Dim szOneChar As String = Mid(szOriginalData, i, 1)

            ' Any character that is neither a digit nor A to F is dropped rather than rejected, so
            ' separators between groups of digits do not count toward the 16.
            If IsNumeric(szOneChar) Or Asc(szOneChar) >= Asc("A") And Asc(szOneChar) <= Asc("F") Then
                szHexCharacter = szHexCharacter & szOneChar

            Else
                ' invalid character ignored.
            End If

        Next
        If Len(szHexCharacter) <> 16 Then
            z = True
        End If
        'convert the hex string to an array of ints.
        If Not z Then
            ReDim szHexArray(0 To Len(szHexCharacter) \ 2 - 1)
            ReDim nHexIntArray(0 To Len(szHexCharacter) \ 2 - 1)
            For i = LBound(szHexArray) To UBound(szHexArray)
                szHexArray(i) = Mid(szHexCharacter, i * 2 + 1, 2)
            Next
        End If
        If Not z Then
            For i = LBound(szHexArray) To UBound(szHexArray)
                szHexArray(i) = Mid(szHexCharacter, i * 2 + 1, 2)
                nHexIntArray(i) = HexToDec(szHexArray(i))
                If z Then Exit For
            Next
        End If
        If Not z Then
            ' First checksum: bytes 6 down to 0 are each multiplied by the multiplier chosen for
            ' their index below, and the products are summed.
            For i = UBound(nHexIntArray) - 1 To LBound(nHexIntArray) Step -1
                Select Case i
                    Case 0
                        nMultiplier = 5
                    Case 1
                        nMultiplier = 6
                    Case 2
                        nMultiplier = 3
                    Case 3
                        nMultiplier = 1
                    Case 4
                        nMultiplier = 7
                    Case 5
                        nMultiplier = 4
                    Case 6
                        nMultiplier = 9
                End Select
                lMultiplier = nHexIntArray(i) * nMultiplier
                oDec = oDec + lMultiplier
            Next
            ' get teh divisor.. greatest multiple of 255 > oDec
            lMultiplier = oDec \ 255 + 1
            ' The check value is the distance from the sum up to the next multiple of 255 strictly
            ' above it. A sum of 300 gives (300 \ 255 + 1) * 255 = 510, and 510 - 300 = 210 must
            ' equal byte 7. A sum of exactly 510 gives 765 - 510 = 255, never 0.
            lMultiplier = lMultiplier * 255
            ' subtract what's over to get the remainder.
            oDec = lMultiplier - oDec
            ' divisor - oDec should be the last digit.
            If oDec <> nHexIntArray(UBound(nHexIntArray)) Then

                z = True
            End If
            'do the second test.
        End If
        If Not z Then
            oDec = 0
            ' Second checksum over bytes 5 down to 0, weighted 2 at even and 3 at odd indices. If
            ' only bytes 0 and 1 are nonzero, at 10 and 20, the sum is 10*2 + 20*3 = 80, so byte 6
            ' must be 255 - 80 = 175.
            For i = UBound(nHexIntArray) - 2 To LBound(nHexIntArray) Step -1
                ' calculate multiplier from number.
                oDec = oDec + (nHexIntArray(i) * (2 + (i Mod 2)))
                'if i is even, + 2
                'if i is odd   + 3
            Next

            ' get the divisor.. greatest multiple of 255 > oDec
            lMultiplier = oDec \ 255 + 1
            lMultiplier = lMultiplier * 255
            ' subtract what's over to get the remainder.
            oDec = lMultiplier - oDec
            ' divisor - oDec should be the second to last digit.
            If oDec <> nHexIntArray(UBound(nHexIntArray) - 1) Then

                z = True
            End If
        End If

        ' next do transposition
        If Not z Then
            ' Each byte is replaced by its complement, so 15 becomes 240. Bytes 6 and 7 are
            ' inverted too but never output.
            For i = LBound(nHexIntArray) To UBound(nHexIntArray)
                nHexIntArray(i) = 255 - nHexIntArray(i)
                z = (nHexIntArray(i) < 0)
                If z Then Exit For
            Next
        End If
        If Not z Then
            For i = LBound(nHexIntArray) To UBound(nHexIntArray) - 2
                Select Case i
                    Case 0
                        ' Output position 0 takes byte 5, position 1 takes byte 0, and so on down
                        ' the Select, giving a fixed permutation of the first six inverted bytes.
                        szOldHexString = nHexIntArray(5)
                    Case 1
                        szOldHexString = nHexIntArray(0)
                    Case 2
                        szOldHexString = nHexIntArray(3)
                    Case 3
                        szOldHexString = nHexIntArray(1)
                    Case 4
                        szOldHexString = nHexIntArray(4)
                    Case 5
                        szOldHexString = nHexIntArray(2)
                End Select
                szHexArray(i) = DecToHex(szOldHexString)
                szNewHexString = szNewHexString & szHexArray(i)
                If z Then Exit For
            Next
        End If
        Decode = szNewHexString
    End Function


    ''' <summary>
    ''' Reads digits right to left with rising powers of 16: "1F" gives 15 * 1 + 1 * 16 = 31.
    ''' </summary>
    Public Function HexToDec(ByVal szHex As String) As Double
        Dim i As Integer
        Dim oDec As Double
        Dim nPower As Integer
        Dim szHexCharacter As String
        Dim oTemp As Long

        szHex = UCase(szHex)
        For i = Len(szHex) To 1 Step -1
            szHexCharacter = Mid(szHex, i, 1)
            Select Case szHexCharacter
                Case "F"
                    oTemp = 15
                Case "E"
                    oTemp = 14
                Case "D"
                    oTemp = 13
                Case "C"
                    oTemp = 12
                Case "B"
                    oTemp = 11
                Case "A"
                    oTemp = 10
                Case Else
                    oTemp = CInt(szHexCharacter)
            End Select
            oDec = oDec + ((16 ^ nPower) * oTemp)
            nPower = nPower + 1
        Next
        HexToDec = oDec

    End Function

    ''' <summary>
    ''' For values 0 to 255, the first pass emits the high nibble and keeps the low one. The second
    ''' pass emits that nibble and sets dDec to -1 to end the loop, so 240 gives "F" then "0",
    ''' making "F0".
    ''' </summary>
    Public Function DecToHex(ByVal dDec As Double) As String
        Dim dRem As Double
        Dim szHex As String

        Do Until dDec <= -1
            If dDec < 16 Then
                dRem = dDec
                dDec = -1
            Else
                dRem = CLng(dDec) \ 16
                dDec = dDec Mod 16
            End If
            Select Case dRem

                Case 10
                    szHex = szHex & "A"
                Case 11
                    szHex = szHex & "B"
                Case 12
                    szHex = szHex & "C"
                Case 13
                    szHex = szHex & "D"
                Case 14
                    szHex = szHex & "E"
                Case 15
                    szHex = szHex & "F"
                Case Else
                    szHex = szHex & CStr(dRem)
            End Select

        Loop
        ' A value under 16 yields a single digit, which is padded to two characters: 5 becomes
        ' "05".
        If Len(szHex) = 1 Then
            szHex = "0" & szHex

        End If
        DecToHex = szHex
    End Function


End Class
