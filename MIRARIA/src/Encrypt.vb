Module Encrypt

    Friend Function Crypt(ByVal Action As String, ByVal sKey As String, ByVal sSrc As String) As String
        ' Performs simple character replacement on 'sSrc' based on contents of 'sKey'
        ' User-defined key (string), can include any character.
        ' String to be encrypted or decrypted: maximum 5,000 characters recommended,
        ' though technically any length under 2 GB can be handled.

        Dim nPos As Integer, nCode As Integer, nCodePrev As Integer, nCharPrev As Integer
        Dim sTemp As String, sHex As String, sRes As String
        Dim nOrd As Integer, nIndex As Integer, nLoop As Integer

        ' Check input parameters
        If sSrc.Length <= 1 OrElse _
          sKey Is Nothing OrElse Len(sKey) < 1 Then
            Return ""
        End If

        If Action = "E" Then

            ' Initialise random number generator
            Randomize()

            ' Encrypt this character by character, using random numbers based on
            ' current character code and position within string to be encrypted
            nCharPrev = CInt(Rnd() * 10000 Mod 255 + 1)
            If nCharPrev > 255 Then nCharPrev = 1

            sHex = Hex(nCharPrev)
            nOrd = Len(sHex)
            If nOrd = 1 Then
                sHex = "0" & sHex
            ElseIf nOrd > 2 Then
                sHex = "01"
            End If
            sRes = sHex

            For nPos = 0 To sSrc.Length - 1

                ' Get character code of next character to be encrypted
                nOrd = AscW(sSrc.Substring(nPos, 1))
                If nOrd > 127 Then
                    nOrd = Asc(sSrc.Substring(nPos, 1))
                    If nOrd < 0 Or nOrd > 255 Then
                        nOrd = 65
                        MsgBox("Invalid character code in source string (outside ASCII range).", _
                           vbInformation, "Info screen - Warning")
                    End If
                End If

                ' Add to previous code and work modulo 255 so that
                ' code can be converted to 2-digit hex.
                nCode = (nCharPrev + nOrd) Mod 255

                ' Now pick a character from the key string, base the index on
                ' the current position (and make sure it is in range 0 to 255)
                nIndex = nPos Mod sKey.Length
                nOrd = AscW(sKey.Substring(nIndex, 1))
                nOrd = nOrd Mod 256

                ' Now combine character from key with our current code and
                ' make sure it's in range 0 to 255 ready for hex conversion
                nCode = nCode Xor nOrd
                sHex = Hex(nCode)
                If Len(sHex) = 1 Then
                    sHex = "0" & sHex
                ElseIf Len(sHex) > 2 Then
                    sHex = "01"
                End If
                sRes = sRes & sHex

                ' Next code will depend on the current one
                nCharPrev = nCode
            Next nPos

        ElseIf Action = "D" Then

            ' Decode this one character at a time
            sSrc = sSrc.Trim()
            nCodePrev = CInt(Val("&H" & sSrc.Substring(0, 2).Trim()))

            ' Array index for sKey: next index will be zero
            nIndex = -1

            ' Now decode following set of digits
            For nPos = 2 To sSrc.Length - 2 Step 2

                ' Read in next two digits and convert hex->code
                nCode = CInt(Val("&H" & sSrc.Substring(nPos, 2).Trim()))

                ' Pick the next character from the key string
                nIndex = nIndex + 1
                If nIndex > sKey.Length - 1 Then nIndex = 0
                nOrd = AscW(sKey.Substring(nIndex, 1))
                nOrd = nOrd Mod 256

                ' Now combine character from key with our current nCode and make
                ' sure it's mapped into the range 0 to 255, ready for decrypting.
                nLoop = nCode Xor nOrd
                If nLoop <= nCodePrev Then
                    nLoop = nLoop - (nCodePrev - 255)
                Else
                    nLoop = nLoop - nCodePrev
                End If
                If nLoop < 0 Or nLoop > 255 Then
                    nLoop = 65
                ElseIf nLoop < 128 Then
                    sTemp = ChrW(nLoop)
                Else
                    sTemp = Chr(nLoop)
                End If

                sRes = sRes & sTemp

                ' Next code will depend on the current one
                nCodePrev = nCode
            Next nPos

        Else
            ' Invalid Action String
            sRes = ""

        End If

        Return sRes

    End Function

End Module
