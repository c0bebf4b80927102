Option Strict On
Imports Microsoft.win32
Imports System.Runtime.InteropServices 'Reqiured for GetVolumeInformation
Imports system.diagnostics
Imports System.Text

''' <summary>
''' Licence guard for one product. All data lives under SOFTWARE\Softs in HKLM (all users) or HKCU
''' (current user only). PCk must run before Rg or GetSerialNumber, because it sets SerN and the
''' four access flags those members read.
''' </summary>
Public Class clsRALBETO_Pro
    Private SoK1 As String      'Key to crypt the serial number - must be at least 8 characters long
    Private SoK2 As String      'Key to crypt the unlock codes - must be at least 8 characters long
    Private SoK3 As String      'Key to crytp Registry info (key 3, key 4, various dates, etc) - must be at least 18 character long
    Private SoK4 As String      'Key to crypt password (if required) - must be at lease 4 characters

    Private Reg1 As String     'Registry location 1                   - Initially called GUIDE
    Private Reg2 As String     'Registry location for main key        - Initially called KEY1
    Private Reg3 As String     'Registry location for main date       - Initially called DATE1
    Private Reg4 As String     'Registry location for the serial#     - Initially called SerN
    Private Reg5 As String     'Registry location for the unlock code- Initially called KEY2
    Private Reg6 As String = ""   'Registry location for anti-copy info- Initially called REG5
    Private Reg6StartValue As String = ""   'The Anti copy value - must be NOT negative, max value 9999 and at least 4 digits

    Private iTrMaxDays As Integer   'Max # of days for the trial (if any)

    Private SerN As String          'Will hold the serial number (18 digits)
    Private ProductCode As String   'Will hold the product code (4 char - first of Key 4)

    Private mbLocalMachineReadAccess As Boolean 'Read only permissions on the HKLM part of the registry
    Private mbLocalMachineWriteAccess As Boolean 'Read & Write permissions on the HKLM part of the registry
    Private mbCurrentUserReadAccess As Boolean  'Read only permissions on the HKCU part of the registry
    Private mbCurrentUserWriteAccess As Boolean 'Read & Write permissions on the HKCU part of the registry

    ''' <summary>
    ''' Ansi entry point: the path is marshalled as an ANSI string. A return of 0 means the call
    ''' failed. Only lpVolumeSerialNumber is used by this class; the name buffers are passed with
    ''' 255 of their 256 capacity.
    ''' </summary>
    Private Declare Ansi Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal pVolumeNameBuffer As StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As StringBuilder, ByVal nFileSystemNameSize As Integer) As Integer

    Public WriteOnly Property Key1() As String
        Set(ByVal Value As String)
            ' A key below the minimum length is stored as "" and a message box is shown, so the
            ' setter never throws. Later Encrypt.Crypt calls then run with an empty key.
            If Len(Value) < 8 Then
                SoK1 = ""
                MsgBox("The minimum size for the key 1 is 8 characters (e.g. '+{#h0.x1')", MsgBoxStyle.Exclamation, "Property Error")
            Else
                SoK1 = Value
            End If
        End Set
    End Property

    Public WriteOnly Property Key2() As String
        Set(ByVal Value As String)
            If Len(Value) < 8 Then
                SoK2 = ""
                MsgBox("The minimum size for the key 2 is 8 characters (e.g. '+{#h0.x1')", MsgBoxStyle.Exclamation, "Property Error")
            Else
                SoK2 = Value
            End If
        End Set
    End Property

    Public WriteOnly Property Key3() As String
        Set(ByVal Value As String)
            If Len(Value) < 18 Then
                SoK3 = ""
                MsgBox("The minimum size for the key 3 is 18 characters (e.g. '+{#h0.x1&HG%~?184 ')", MsgBoxStyle.Exclamation, "Property Error")
            Else
                SoK3 = Value
            End If
        End Set
    End Property

    Public WriteOnly Property Key4() As String
        Set(ByVal Value As String)
            If Len(Value) < 4 Then
                SoK4 = ""
                MsgBox("The minimum size for the key 4 is 4 characters (e.g. 'W3r+')", MsgBoxStyle.Exclamation, "Property Error")
            Else
                SoK4 = Value
            End If
        End Set
    End Property

    Public WriteOnly Property R1() As String
        Set(ByVal Value As String)
            Reg1 = Value
        End Set
    End Property

    Public WriteOnly Property R2() As String
        Set(ByVal Value As String)
            Reg2 = Value
        End Set
    End Property

    Public WriteOnly Property R3() As String
        Set(ByVal Value As String)
            Reg3 = Value
        End Set
    End Property

    Public WriteOnly Property R4() As String
        Set(ByVal Value As String)
            Reg4 = Value
        End Set
    End Property

    Public WriteOnly Property R5() As String
        Set(ByVal Value As String)
            Reg5 = Value
        End Set
    End Property

    Public WriteOnly Property R6() As String
        Set(ByVal Value As String)
            Reg6 = Value
        End Set
    End Property

    Public WriteOnly Property R6StartValue() As String
        Set(ByVal Value As String)
            Reg6StartValue = Value
        End Set
    End Property

    Public WriteOnly Property TMaxDays() As Integer
        Set(ByVal Value As Integer)
            iTrMaxDays = Value
        End Set
    End Property

    Public Property Product() As String
        Get
            Return ProductCode
        End Get
        Set(ByVal Value As String)
            ' Keeps at most the first 4 non-blank characters, upper-cased; " abcde" becomes
            ' "ABCD". IsR compares this against the first 4 characters of the decoded unlock code.
            ProductCode = UCase(Left(Trim(Value), 4))
        End Set
    End Property

#Region "Methods for Access & Rights"
    ''' <summary>
    ''' Moves the default value of strKey from HKLM to HKCU. Returns False without touching HKCU
    ''' when the HKLM key or its default value is missing.
    ''' </summary>
    Private Function LM2CU(ByVal strKey As String) As Boolean
        Dim k As RegistryKey
        Dim sVal As String

        Try

            'Delete the subkey+value from the local machine
            ' and save it to the current user 
            k = Registry.LocalMachine.OpenSubKey(strKey, False)
            If k Is Nothing Then Return False
            sVal = CStr(k.GetValue(Nothing, "error"))
            k.Close()

            ' "error" is the sentinel for a missing default value, so a stored value that is
            ' literally "error" is also treated as missing.
            If sVal = "error" Then Return False

            k = Registry.CurrentUser.OpenSubKey(strKey, True)
            If k Is Nothing Then k = Registry.CurrentUser.CreateSubKey(strKey)
            k.SetValue(Nothing, sVal)
            k.Close()

            ' A failed delete is ignored, so the value can end up in both hives. The copy already
            ' succeeded, so True is still returned.
            Try
                Registry.LocalMachine.DeleteSubKey(strKey)
            Catch ex As Exception
            End Try

            Return True
        Catch ex As Exception
            'cannot get access to the registry
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirror of LM2CU: copies the HKCU default value to HKLM, then tries to delete the HKCU key.
    ''' Same sentinel and delete rules apply.
    ''' </summary>
    Private Function CU2LM(ByVal strKey As String) As Boolean
        Dim k As RegistryKey
        Dim sVal As String

        Try
            'Delete the subkey+value from the current user
            ' and save it to the local machine 
            k = Registry.CurrentUser.OpenSubKey(strKey, False)
            If k Is Nothing Then Return False
            sVal = CStr(k.GetValue(Nothing, "error"))
            k.Close()

            If sVal = "error" Then Return False

            k = Registry.LocalMachine.OpenSubKey(strKey, True)
            If k Is Nothing Then k = Registry.LocalMachine.CreateSubKey(strKey)

            k.SetValue(Nothing, sVal)
            k.Close()

            Try
                Registry.CurrentUser.DeleteSubKey(strKey)
            Catch ex As Exception
            End Try

            Return True
        Catch ex As Exception
            'cannot get access to the registry
            Return False
        End Try
    End Function

    ''' <summary>
    ''' OpenSubKey returns Nothing for a missing key rather than throwing. A read check therefore
    ''' only fails on a permission exception. For write, a missing key is probed by creating and
    ''' then deleting strKey &amp; "X"; a denied create lands in the Catch.
    ''' </summary>
    Private Function AccLM(ByVal strKey As String, ByVal boolWriteAccess As Boolean) As Boolean
        Dim k As RegistryKey

        Try
            'Check if there is read permissions on a dead RegKey (this will open subkey)
            k = Registry.LocalMachine.OpenSubKey(strKey, boolWriteAccess)

            'if boolWriteAccess is true and cannot open the key, then it means the user has no write permission.
            'the fact that this part of the code was reached means he has read permissions
            If k Is Nothing And boolWriteAccess = True Then
                'Create a test key
                k = Registry.LocalMachine.CreateSubKey(strKey & "X")

                'Delete RegKey
                Registry.LocalMachine.DeleteSubKey(strKey & "X")
            End If
            Return True
        Catch ex As Exception
            'User does not have read/write permissions on the registry
            Return False
        End Try
    End Function

    Private Function AccCu(ByVal strKey As String, ByVal boolWriteAccess As Boolean) As Boolean
        Dim k As RegistryKey

        Try
            'Check if there is read permissions on a dead RegKey (this will open subkey)
            k = Registry.CurrentUser.OpenSubKey(strKey, boolWriteAccess)

            'if boolWriteAccess is true and cannot open the key, then it means the user has no write permission.
            'the fact that this part of the code was reached means he has read permissions
            If k Is Nothing And boolWriteAccess = True Then
                'Create a test key
                k = Registry.CurrentUser.CreateSubKey(strKey & "X")

                'Delete RegKey
                Registry.CurrentUser.DeleteSubKey(strKey & "X")
            End If
            Return True
        Catch ex As Exception
            'User does not have read/write permissions on the registry
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Any location other than "HKLM" writes to HKCU. CreateSubKey also opens an existing key, so
    ''' this overwrites the current default value.
    ''' </summary>
    Private Function WriteVal(ByVal strRegLocation As String, ByVal strKey As String, ByVal strValue As String) As Boolean
        Dim k As RegistryKey

        Try
            'Open key as read/write and close it immediately
            If strRegLocation = "HKLM" Then
                k = Registry.LocalMachine.CreateSubKey(strKey)
            Else
                k = Registry.CurrentUser.CreateSubKey(strKey)
            End If

            k.SetValue(Nothing, strValue)
            k.Close()

            Return True
        Catch ex As Exception
            'User has no write permissions
            Return False
        End Try
    End Function
#End Region

#Region "Methods for Security"


    ''' <summary>
    ''' Tests only that the keys exist, not what they contain; IsR validates the contents.
    ''' </summary>
    Private Function PiNS(ByVal strRegLocation As String, ByRef sMsg As String) As Boolean
        'THIS ROUTINE DOES NOT CHECK EXPIRY OF SOFTWARE.
        'SEE IsR
        '
        'PiNS (Presence is NO Security!) returns if the minimum level of protection is in place on the computer
        'ie if SERIALNUMBER has been saved on the disk - not necessarily with no errors
        '
        'Reg1 = GUIDE
        'Reg2 = KEY1
        'Reg3 = DATE1
        'Reg4 = SerN
        'Reg5 = KEY2
        'Reg6 = REG5 (maybe a line in the Registry)

        Dim k As RegistryKey

        Try
            'Reg. History
            If strRegLocation = "HKLM" Then
                k = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg2, False)
            ElseIf strRegLocation = "HKCU" Then
                k = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg2, False)
            Else
                'shouldn't be going here
                sMsg = "PiNS - Incorrect Location specified." & vbNewLine & "Please contact Harbourline Software."
                Return False 'failed
            End If

            ' No Reg2 key means protection was never installed in this hive, so no message is set.
            ' Reg2 present but Reg4 or Reg3 missing is reported as deleted data.
            If k Is Nothing Then Return False 'failed - there will be invalid check later

            'Serial# for future checking
            If strRegLocation = "HKLM" Then
                k = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg4, False)
            ElseIf strRegLocation = "HKCU" Then
                k = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg4, False)
            End If
            If k Is Nothing Then
                sMsg = "PiNS - Some mandatory data (R4) has been deleted." & vbNewLine & "Please contact Harbourline Software."
                Return False 'failed
            End If

            'Date Check
            If strRegLocation = "HKLM" Then
                k = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg3, False)
            ElseIf strRegLocation = "HKCU" Then
                k = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg3, False)
            End If
            If k Is Nothing Then
                sMsg = "PiNS - Some mandatory data (R3) has been deleted." & vbNewLine & "Please contact Harbourline Software."
                Return False 'failed
            End If

            Return True 'success
        Catch ex As Exception
            sMsg = "PiNS - Unspecified Error"
            Return False 'failed
        End Try
    End Function

    ''' <summary>
    ''' Writes Reg2, Reg1, Reg4 and Reg3, in that order, but never Reg5. The next IsR therefore
    ''' takes the trial path. A failed write returns 9259 and leaves the values already written in
    ''' place.
    ''' </summary>
    Private Function iNSP(ByVal strRegLocation As String, ByRef sMsg As String) As Long
        'iNSP - Install Security.. Protection
        'Will install protection to the public registration information

        Dim lReturn As Long 'will contain the error code from the GetVolumeInformation Call
        Dim lVName As Integer, lVSerialNumber As Integer, lSysFlags As Integer 'Will be set by the API call to GetVolumeInformation()
        Dim VolumeName As StringBuilder = New StringBuilder("" & vbNullChar, 256) 'Will be set by the API call to GetVolumeInformation()
        Dim FileSysName As StringBuilder = New StringBuilder("" & vbNullChar, 256) 'Will be set by the API call to GetVolumeInformation()

        Dim strSerialLN5678DebRepr As String 'Short Serial Number (8 digits)
        Dim dCurrentDate As Date     'Contains the current date
        Dim dCurrentDateRepr As String 'Current date (in string format) to be stored in the registry
        Dim strToCode As String         'Contains the string to be later encoded
        Dim strCodedData As String      'Contains the final data (as a string) saved in the Registry

        Dim strDate1 As String          'will hold the computer's current date to be saved in the Registry at SOFTWARE\Softs\Reg3

        ' Drive C: must be readable. Its volume serial ties the install to this PC.
        lReturn = GetVolumeInformation("c:\", VolumeName, 255, lVSerialNumber, lVName, lSysFlags, FileSysName, 255)
        If lReturn = 0 Then
            'Error accessing the drive
            sMsg = "iNSP - The program cannot access your C: drive." & vbNewLine & "Please check your computer and try again."
            Return 9259
        End If

        'Clean up the C serial number
        strSerialLN5678DebRepr = Format(Math.Abs(lVSerialNumber), "000000000000000")
        ' Takes the last 8 of 15 zero-padded digits. For example, serial 123456789 becomes
        ' "000000123456789", and Substring(7, 8) gives "23456789".
        strSerialLN5678DebRepr = strSerialLN5678DebRepr.Substring(7, 8)

        '10 bytes for the Current Date + 8 bytes for C serial number
        dCurrentDate = CheckComputerDate()
        ' A 10-character date plus the 8-digit short serial makes the 18 characters that IsR
        ' checks for after decoding Reg2.
        dCurrentDateRepr = Format(dCurrentDate, "dd/MM/yyyy")

        'Encrypt with KEY 3 - Save encrypted data to SOFTWARE\Softs\Reg2
        strCodedData = Encrypt.Crypt("E", SoK3, (dCurrentDateRepr & strSerialLN5678DebRepr).Trim)
        ' The location is validated here, so only "HKLM" or "HKCU" reaches the later WriteVal
        ' calls.
        If strRegLocation = "HKLM" Then
            If WriteVal("HKLM", "SOFTWARE\Softs\" & Reg2, strCodedData) = False Then
                sMsg = "iNSP - The program cannot save some mandatory data - part 1a." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            End If
        ElseIf strRegLocation = "HKCU" Then
            If WriteVal("HKCU", "SOFTWARE\Softs\" & Reg2, strCodedData) = False Then
                sMsg = "iNSP - The program cannot save some mandatory data - part 1b." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            End If
        Else
            sMsg = "iNSP - Incorrect Location." & vbNewLine _
                & "Please contact Harbourline Software."
            Return 9259
        End If

        'Save the fix part to SOFTWARE\Softs\Reg1
        strCodedData = Encrypt.Crypt("E", "314116", "EA3BE0B8CD5CABD4D0")
        If WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg1, strCodedData) = False Then
            sMsg = "iNSP - The program cannot save some mandatory data - part 2." & vbNewLine _
                & "Please contact Harbourline Software."
            Return 9259
        End If

        'Generate the Serial Number and save it to SOFTWARE\Softs\Reg4
        strToCode = ProductCode & strSerialLN5678DebRepr.Substring(strSerialLN5678DebRepr.Length - 4, 4) 'should give a 8 digits product+ComputerSerialN
        ' strToCode is the product code followed by the last 4 digits of the short serial. IsR
        ' later expects this layout when it compares the decoded unlock code: characters 0-3 are
        ' the product and characters 4-7 are the drive digits.
        SerN = Encrypt.Crypt("E", SoK1, strToCode)
        'store SerN encoded with SoK3 (to be decodabe only by this program)
        strCodedData = Encrypt.Crypt("E", SoK3, SerN)
        If WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg4, strCodedData) = False Then
            sMsg = "iNSP - The program cannot save some mandatory data - part 3." & vbNewLine _
                    & "Please contact Harbourline Software."
            Return 9259
        End If

        'Store the current date (Reg3) in SOFTWARE\Softs\Reg3
        strDate1 = Format(dCurrentDate, "dd/MM/yyyy")
        ' "12345678" pads the date to the 18 characters that IsR requires for Reg3. The same
        ' padding is used wherever Reg3 is rewritten.
        strCodedData = Encrypt.Crypt("E", SoK3, (strDate1 & "12345678").Trim)
        If WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, strCodedData) = False Then
            sMsg = "iNSP - The program cannot save some mandatory data - part 4." & vbNewLine _
                    & "Please contact Harbourline Software."
            Return 9259
        End If

        ' 9256 means "just installed". It is distinct from 9257 (valid), 9258 (not unlocked) and
        ' 9259 (stop).
        Return 9256 'all done - security has been install - can call IsR to check its validity

    End Function

    ''' <summary>
    ''' Returns 9256, 9257, 9258 or 9259, with sMsg explaining a 9259. If neither hive can be read,
    ''' it stops before touching anything.
    ''' </summary>
    Public Function PCk(ByRef sMsg As String) As Long
        Dim boolHKCU_Message As Boolean 'Result of PiNS on the HKLM registry
        Dim boolHKCU_Present As Boolean 'Result of PiNS on the HKCU registry

        'Resets the class level variables
        mbLocalMachineReadAccess = AccLM("SOFTWARE\Softs\" & Reg2, False)
        mbLocalMachineWriteAccess = AccLM("SOFTWARE\Softs\" & Reg2, True)
        mbCurrentUserReadAccess = AccCu("SOFTWARE\Softs\" & Reg2, False)
        mbCurrentUserWriteAccess = AccCu("SOFTWARE\Softs\" & Reg2, True)

        If mbCurrentUserReadAccess = False And mbLocalMachineReadAccess = False Then
            'Cannot access the registry for R/W - end the program
            sMsg = "PCk - Unable to read protection information." & vbNewLine & "Please contact Harbourline Software"
            Return 9259
        End If

        'Load insurance
        If Reg6 <> "" Then Call InsPtAlloc()

        ' InsPtAlloc, when Reg6 is set, reassigns all four access flags using the Reg6 key path.
        ' The flags used from here on are those results, not the Reg2 probes above.
        If mbLocalMachineReadAccess = True Then boolHKCU_Message = PiNS("HKLM", sMsg)
        If mbCurrentUserReadAccess = True Then boolHKCU_Present = PiNS("HKCU", sMsg)

        'Check if registration is valid
        Dim lPurchaseCode As Long

        Dim blnHKLMValid As Boolean = False 'True if IsR reports a valid registration in HKLM
        Dim blnHKCUValid As Boolean = False 'True if IsR reports a valid registration in HKCU
        ' A 9259 from either hive aborts at once. Any other non-9257 result just marks that hive
        ' as not valid.
        If boolHKCU_Message = True Then
            lPurchaseCode = IsR("HKLM", sMsg)
            If lPurchaseCode = 9257 Then
                blnHKLMValid = True
            ElseIf lPurchaseCode = 9259 Then
                Return 9259
            Else
                blnHKLMValid = False
            End If
        End If
        If boolHKCU_Present = True Then
            lPurchaseCode = IsR("HKCU", sMsg)
            If lPurchaseCode = 9257 Then
                blnHKCUValid = True
            ElseIf lPurchaseCode = 9259 Then
                Return 9259
            Else
                blnHKCUValid = False
            End If
        End If


        ' A valid HKLM registration wins over HKCU.
        If blnHKLMValid = True Then
            'Software has been unlocked for all params - end here
            Return 9257
        End If

        If blnHKCUValid = True Then
            'Software has been unlocked in CU only
            If mbLocalMachineWriteAccess = True Then
                'transfer to local machine
                CU2LM("SOFTWARE\Softs\" & Reg1)
                ' Moves the full set, including the unlock code (Reg5) and insurance value (Reg6),
                ' so the next run finds a valid HKLM registration.
                CU2LM("SOFTWARE\Softs\" & Reg2)
                CU2LM("SOFTWARE\Softs\" & Reg3)
                CU2LM("SOFTWARE\Softs\" & Reg4)
                CU2LM("SOFTWARE\Softs\" & Reg5)
                CU2LM("SOFTWARE\Softs\" & Reg6)
            End If
            Return 9257
        End If

        ' Reached only when no hive holds a valid registration but the keys exist. An admin gets
        ' 9258 so the caller can ask for an unlock code.
        If boolHKCU_Message = True Then
            'The program can be installed by a User or Admin. But only a admin can unlock it.
            If mbLocalMachineWriteAccess = True Then
                'The User has registered - end here
                Return 9258
            Else
                'The user has reg details in LM but is not admin -- offer him/her to move them to CU or quit.
                Cursor.Current = Cursors.Default
                MsgBox("Your current permissions only allow you to unlock the program for yourself." & vbNewLine _
                    & "If you wish to unlock the software for any user," & vbNewLine _
                    & "you will need to exit the program and log on with Administrator rights.", MsgBoxStyle.Information, "Unlock for current user only")
                Dim iReply As Integer = CInt(MsgBox("Do you wish to unlock the program for yourself only?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Unlock for current user only"))
                ' Reg5 and Reg6 are not moved here; only the install data is relocated to HKCU.
                If iReply = MsgBoxResult.Yes Then
                    'Move the info from HKLM to HKCU
                    LM2CU("SOFTWARE\Softs\" & Reg1)
                    LM2CU("SOFTWARE\Softs\" & Reg2)
                    LM2CU("SOFTWARE\Softs\" & Reg3)
                    LM2CU("SOFTWARE\Softs\" & Reg4)

                    'You have registered for yourself only - Please login as Administrator to unlock the program for all
                    Return 9258
                Else
                    'You have not upgrade - Please login as Administrator to complete the unlock
                    sMsg = "Please log on as Administrator and re-run the program."
                    Return 9259
                End If
            End If
        ElseIf boolHKCU_Present = True Then            'The program can be installed or run by a user with admin rights.
            If mbLocalMachineWriteAccess = True Then
                'Copy registry info from HKCU to HKLM
                CU2LM("SOFTWARE\Softs\" & Reg1)
                CU2LM("SOFTWARE\Softs\" & Reg2)
                CU2LM("SOFTWARE\Softs\" & Reg3)
                CU2LM("SOFTWARE\Softs\" & Reg4)
                Return 9258
            Else
                Return 9258 'Cannot create a file in LM - therefore Trial security won't work!
            End If
        Else
            'Any other error stuff
            If mbLocalMachineWriteAccess Then
                ' Nothing installed in either hive. Install for all users when HKLM is writable;
                ' otherwise HKCU is used only if the user agrees.
                Return iNSP("HKLM", sMsg)
            ElseIf mbCurrentUserWriteAccess Then
                Cursor.Current = Cursors.Default
                MsgBox("Your current permissions only allow you to unlock the program for yourself." & vbNewLine _
                    & "If you wish to unlock the software for any user," & vbNewLine _
                    & "you will need to exit the program and log on with Administrator rights.", MsgBoxStyle.Information, "Unlock for current user only")
                Dim iReply As Integer = CInt(MsgBox("Do you wish to unlock the program for yourself only?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Unlock for current user only"))
                If iReply = MsgBoxResult.Yes Then
                    Return iNSP("HKCU", sMsg)
                Else
                    'You have not upgrade - Please login as Administrator to complete the unlock
                    sMsg = "Please log on as Administrator and re-run the program"
                    Return 9259
                End If
            Else
                sMsg = "Unable to install protection." & vbNewLine & "Please log on as Administrator and re-run the program."
                Return 9259
            End If

        End If

    End Function

    ''' <summary>
    ''' Validates one hive. Part 1 decodes Reg2 (install date and short serial), part 2 decodes Reg4
    ''' into SerN, and part 3 decodes Reg3. Part 4 then branches: with no Reg5 it runs the trial,
    ''' with Reg5 it checks the unlock code.
    ''' </summary>
    Private Function IsR(ByVal strRegLocation As String, ByRef sMsg As String) As Long
        '9257 - Full version
        '9258 - In Trial mode (ends here)
        '9259 - in need to contact support

        Dim lReturn As Long 'will contain the error code from the GetVolumeInformation Call
        Dim lVName As Integer, lVSerialNumber As Integer, lSysFlags As Integer 'Will be set by the API call to GetVolumeInformation()
        Dim VolumeName As StringBuilder = New StringBuilder("" & vbNullChar, 256) 'Will be set by the API call to GetVolumeInformation()
        Dim FileSysName As StringBuilder = New StringBuilder("" & vbNullChar, 256) 'Will be set by the API call to GetVolumeInformation()

        Dim dReg3Date As Date           'Will contain the date stored in SOFTWARE\Softs\Reg2
        Dim dReg4Date As Date           'Will contain the date stored in SOFTWARE\Softs\Reg3
        Dim dCurrentDate As Date        'Will contain the computer date
        Dim rkReg As RegistryKey
        'To be used to check and read info from the Registry
        'It will either assigned to either HKCU or HKLM registry keys (strRegLocation)


        If strRegLocation = "HKLM" Then
            rkReg = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg2, False)
        Else
            rkReg = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg2, False)
        End If

        Dim sReg3DateSt As String 'Will contain the date part of Reg3
        Dim strShrtSer As String 'will contain the short serial number to be checked
        Dim strKeyCheck As String   'To be used to retreive KEY3 (Registry content) instead of KEY1 (the serial number)
        Dim datReg3Date As String  'Will hold the date part of Reg2 (as string)
        Dim sTempString As String  'Will contain the Registry String to be verified
        Dim strDObs As String      'Will contain the short serial number of the C drive

        ' Parts 1-3 run only when Reg2 exists. Their date and serial values feed the trial and
        ' unlock checks below.
        If rkReg IsNot Nothing Then 'ReadValidation - Part 1a
            Try
                sTempString = CStr(rkReg.GetValue(Nothing, "error"))
                rkReg.Close()
            Catch ex As Exception
                sTempString = "error"
            End Try

            If sTempString = "error" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 1A." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            ElseIf sTempString = "" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 1A2." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            End If

            sTempString = Encrypt.Crypt("D", SoK3, sTempString)
            ' Exactly 18 characters is expected: "dd/MM/yyyy" plus the 8-digit short serial
            ' written by iNSP.
            If sTempString.Length <> 18 Then
                sMsg = "IsR - The program cannot read some mandatory data - part 1A3." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            End If

            'ReadValidation - Part 1b - dDate valid?
            datReg3Date = sTempString.Substring(0, 10)
            ' The date is rebuilt with DateSerial from checked parts rather than parsed, so the
            ' machine's culture settings cannot change how it is read.
            Try
                'Set strDate.. part of the code to a date variable
                Dim iy, im, id As Integer
                Dim sy, sm, sd As String

                sy = datReg3Date.Substring(6, 4)
                sm = datReg3Date.Substring(3, 2)
                sd = datReg3Date.Substring(0, 2)

                If IsNumeric(sd) Then
                    id = CInt(sd)
                    If id < 1 Or id > 31 Then id = 999
                Else : id = 999
                End If
                If IsNumeric(sm) Then
                    im = CInt(sm)
                    If im < 1 Or im > 12 Then im = 999
                Else : im = 999
                End If
                If IsNumeric(sy) Then
                    iy = CInt(sy)
                    ' 999 flags any out-of-range part. Day 1-31 is only a range check; DateSerial
                    ' rolls an impossible day such as 31/02 into the next month instead of
                    ' failing.
                    If iy < 1000 Or iy > 3000 Then iy = 999
                Else : iy = 999
                End If

                If id = 999 Or im = 999 Or iy = 999 Then
                    sMsg = "IsR - The program cannot read some mandatory data - part 1B1." & vbNewLine _
                        & "Please contact Harbourline Software."
                    Return 9259
                End If
                dReg3Date = DateSerial(iy, im, id)
            Catch ex As Exception
                sMsg = "IsR - The program cannot read some mandatory data - part 1B2." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            End Try

            'ReadValidation - Part 1c (serial number of computer)
            strShrtSer = sTempString.Substring(sTempString.Length - 8, 8)
            ' These are the last 8 characters of the decoded Reg2 value, the short serial from
            ' install time.
            If Not IsNumeric(strShrtSer) Then
                sMsg = "IsR - The program cannot read some mandatory data - part 1C." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            End If
            'End of Part 1

            'ReadValidation - Part 2a
            Try
                If strRegLocation = "HKLM" Then
                    rkReg = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg4, False)
                Else
                    rkReg = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg4, False)
                End If
            Catch ex As Exception
                sMsg = "IsR - Some mandatory data (R4) has been deleted." & vbNewLine & "Please contact Harbourline Software."
            End Try

            Try
                sTempString = CStr(rkReg.GetValue(Nothing, "error")) 'retrieving serial number
                rkReg.Close()
            Catch ex As Exception
                sTempString = "error"
            End Try

            If sTempString = "error" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 2A." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            ElseIf sTempString = "" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 2A2." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            End If

            'ReadValidation - Part 2b - decription ok?
            SerN = Encrypt.Crypt("D", SoK3, sTempString)
            ' SerN must be 18 characters that read as hexadecimal in groups of 8, 2 and the
            ' remaining 8.
            If SerN.Length <> 18 OrElse _
                Not (IsNumeric("&H" & SerN.Substring(0, 8)) And _
                    IsNumeric("&H" & SerN.Substring(8, 2)) And _
                    IsNumeric("&H" & SerN.Substring(10))) Then
                sMsg = "IsR - The program cannot read some mandatory data - part 2B." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            End If
            'End of Part 2

            'ReadValidation - Part 3a
            Try
                If strRegLocation = "HKLM" Then
                    rkReg = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg3, False)
                Else
                    rkReg = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg3, False)
                End If
            Catch ex As Exception
                sMsg = "IsR - Some mandatory data (R3) has been deleted." & vbNewLine & "Please contact Harbourline Software."
            End Try

            'Next line only reading the date part
            Try
                sTempString = CStr(rkReg.GetValue(Nothing, "error"))
                rkReg.Close()
            Catch ex As Exception
                sTempString = "error"
            End Try

            If sTempString = "error" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 3A." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            ElseIf sTempString = "" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 3A2." & vbNewLine _
                    & "Please contact Harbourline Software."
                Return 9259
            End If

            'ReadValidation - Part 3b
            sTempString = Encrypt.Crypt("D", SoK3, sTempString)
            If sTempString.Length <> 18 Then
                sMsg = "IsR - The program cannot read some mandatory data - part 3A3." & vbNewLine _
                     & "Please contact Harbourline Software."
                Return 9259
            End If

            ' A Reg3 date beginning with "XX" is the permanent marker that the trial was
            ' invalidated.
            sReg3DateSt = sTempString.Substring(0, 10) 'Getting the date part only (dd/mm/yyyy)
            If Not sReg3DateSt.StartsWith("XX") Then    'not uninstalled and reinstalled
                Try
                    'Set strDate.. part of the code to a date variable
                    Dim iy, im, id As Integer
                    Dim sy, sm, sd As String

                    sy = sReg3DateSt.Substring(6, 4)
                    sm = sReg3DateSt.Substring(3, 2)
                    sd = sReg3DateSt.Substring(0, 2)

                    If IsNumeric(sd) Then
                        id = CInt(sd)
                        If id < 1 Or id > 31 Then id = 999
                    Else : id = 999
                    End If
                    If IsNumeric(sm) Then
                        im = CInt(sm)
                        If im < 1 Or im > 12 Then im = 999
                    Else : im = 999
                    End If
                    If IsNumeric(sy) Then
                        iy = CInt(sy)
                        If iy < 1000 Or iy > 3000 Then iy = 999
                    Else : iy = 999
                    End If

                    If id = 999 Or im = 999 Or iy = 999 Then
                        sMsg = "IsR - The program cannot read some mandatory data - part 3B1." & vbNewLine _
                            & "Please contact Harbourline Software."
                        Return 9259
                    End If
                    dReg4Date = DateSerial(iy, im, id)
                Catch ex As Exception
                    sMsg = "IsR - The program cannot read some mandatory data - part 3B2." & vbNewLine _
                        & "Please contact Harbourline Software."
                    Return 9259
                End Try
            End If
        End If

        '*****
        'End of Part 3

        'Initialisation Part 4a
        Try
            If strRegLocation = "HKLM" Then
                rkReg = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg5, False)
            Else
                rkReg = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg5, False)
            End If
        Catch ex As Exception
            sMsg = "IsR - The program cannot read some mandatory data - part 4A." & vbNewLine _
                & "Please contact Harbourline Software."
            Return 9259
        End Try


        ' No Reg5 key means no unlock code has been stored, so this is a trial run.
        If rkReg Is Nothing Then 'Initialisation Part 4a

            ' 1852 makes IsR return 9257 and record today as the last run. Any other state returns
            ' 9258, which PCk's caller treats as needing an unlock code.
            Dim iTrialState As Integer = 1609 '1852 - the user continues the trial, 1609 - otherwise
            Dim iReply As Integer   'Used only when in Trial Mode - to see if user wants to unlock the program

            'No reg unlock code - maybe trial - check if valid
            ' - check that the date has not been tampered with by checking it against the previous run
            '   (stored in SOFTWARE\Softs\Reg3) - if the clock has been reset, the trial is invalidated

            Dim lDCur As Long

            '   - work out the expiry date - built upon TMaxDays
            '   - prevent from tempering with their acess/write right with the registry
            '   - prevent from removing the whole registry info or
            '   - copy that information on another computer (Reg2 will not be on any other computer)
            If Not sReg3DateSt.StartsWith("XX") And Not IsTFile() Then    'not uninstalled and reinstalled

                'Current computer valid? (Else should point to the date where it has last been run)
                If dReg4Date <= Now.Date Then
                    ' Both the local clock (Now) and CheckComputerDate must be before the install
                    ' date plus TMaxDays. Passing either check alone is not enough.
                    If Now.Date < dReg3Date.AddDays(iTrMaxDays) Then


                        ' - Check if the C serial number has been changed OK here
                        lReturn = GetVolumeInformation("c:\", VolumeName, 255, lVSerialNumber, lVName, lSysFlags, FileSysName, 255)
                        If lReturn = 0 Then
                            'Error accessing the drive
                            sMsg = "IsR - The program cannot access your C: drive (trial)." & vbNewLine _
                                & "Please check your computer and try again."
                            Return 9259
                        End If

                        'Clean up the serial number
                        strDObs = Format(Math.Abs(lVSerialNumber), "000000000000000")
                        ' Same 8-digit reduction as in iNSP. A changed system drive serial gives a
                        ' different value and ends the trial.
                        strDObs = strDObs.Substring(7, 8)

                        If strShrtSer = strDObs Then 'serial number ok proceed
                            'Current date check
                            '   dCurrentDate contains the computer date
                            dCurrentDate = CheckComputerDate()
                            If dReg4Date <= dCurrentDate.Date Then
                                'Computing the difference in days

                                If dCurrentDate.Date < dReg3Date.AddDays(iTrMaxDays) Then 'Not true when clock is set back again
                                    ' Example: TMaxDays 30, and today is install date + 28.
                                    ' DateDiff gives 2 whole days to the end date, plus 1, so the
                                    ' message reads "3 day(s) left". DateDiff in days counts
                                    ' calendar-day boundaries, so the time of day does not matter.
                                    lDCur = DateDiff(DateInterval.Day, dCurrentDate, dReg3Date.AddDays(iTrMaxDays)) + 1
                                    Dim sMessage As String = ""
                                    If lDCur > 2 Then
                                        sMessage = "You have " & CStr(lDCur) & " day(s) left for evaluation."
                                    ElseIf lDCur = 2 Then
                                        sMessage = "Your trial will expire tomorrow at 23:59:59"
                                    Else
                                        sMessage = "This is your last evaluation day."
                                    End If


                                    Cursor.Current = Cursors.Default
                                    iReply = CInt(MessageBox.Show("The program is running in TRIAL MODE." & vbCrLf _
                                                                  & vbCrLf _
                                                                  & sMessage & vbCrLf _
                                                                  & "The program will stop working on " & Format(dReg3Date.AddDays(iTrMaxDays), "dd MMM yyyy") & "." & vbCrLf _
                                                                  & vbCrLf _
                                                                  & "Do you want to continue the evaluation?" & vbCrLf _
                                                                  & "YES to continue the trial." & vbCrLf _
                                                                  & "NO to unlock the program immediately." & vbCrLf, _
                                                                  " + + +  T R I A L  M O D E  + + +", _
                                                                  MessageBoxButtons.YesNo, _
                                                                  MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1))
                                    ' Yes continues the trial; No returns 9258 so the caller can
                                    ' ask for an unlock code.
                                    If iReply = Windows.Forms.DialogResult.Yes Then
                                        iTrialState = 1852
                                    Else
                                        'unlock now
                                        iTrialState = 1609
                                    End If
                                Else 'System tampered with - run date before last evaluation date
                                    ' Invalidation has two parts: the ReadMe marker file, then the
                                    ' "XX" prefix replacing the day digits in Reg3. Either one
                                    ' alone stops later trial runs, because the trial block
                                    ' requires no marker file and no "XX".
                                    CreateTFile()
                                    sReg3DateSt = "XX" & sReg3DateSt.Substring(2)
                                    sTempString = Encrypt.Crypt("E", SoK3, (sReg3DateSt & "12345678").Trim)
                                    If WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, sTempString) = False Then
                                        sMsg = "isR - Trial mode failure - 7." & vbNewLine _
                                        & "Please contact Harbourline Software."
                                        Return 9259
                                    End If
                                End If '(dCurrentDate.Date < dReg3Date.AddDays(iTrMaxDays))
                            End If '(dReg4Date <= dCurrentDate)
                        Else
                            'the C serial number has changed - invalidate trial mode
                            CreateTFile()
                            sReg3DateSt = "XX" & sReg3DateSt.Substring(2)
                            sTempString = Encrypt.Crypt("E", SoK3, (sReg3DateSt & "12345678").Trim)
                            If WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, sTempString) = False Then
                                sMsg = "isR - Trial mode failure - 6." & vbNewLine _
                                & "Please contact Harbourline Software."
                                Return 9259
                            End If
                        End If
                    Else 'to nice to hack!!
                        'if current date > first run date + TMaxDay - trail always expired
                        CreateTFile()
                        sReg3DateSt = "XX" & sReg3DateSt.Substring(2)
                        sTempString = Encrypt.Crypt("E", SoK3, (sReg3DateSt & "12345678").Trim)
                        If WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, sTempString) = False Then
                            sMsg = "isR - Trial mode failure - 4." & vbNewLine _
                            & "Please contact Harbourline Software."
                            Return 9259
                        End If
                    End If
                End If
            End If 'sRegDate.StartsWith("XX")

            ' Only a continued trial rewrites Reg3. An expired or invalidated trial leaves the
            ' "XX" value written above.
            If iTrialState = 1852 Then
                'Trial continues - update the last run date in SOFTWARE\Softs\Reg3
                sReg3DateSt = Format(dCurrentDate.Date, "dd/MM/yyyy")
                sTempString = Encrypt.Crypt("E", SoK3, (sReg3DateSt & "12345678").Trim)
                If WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, sTempString) = False Then
                    sMsg = "isR - Trial mode failure." & vbNewLine _
                    & "Please contact Harbourline Software."
                    Return 9259
                End If

                sMsg = ""
                ' A continuing trial reports 9257, the same code as an unlocked copy.
                Return 9257
            Else
                sMsg = ""
                Return 9258
            End If

        Else
            Try
                'User has registered
                sTempString = CStr(rkReg.GetValue(Nothing, "error"))
                rkReg.Close()
            Catch ex As Exception
                sTempString = "error"
            End Try
            If sTempString = "error" Then
                'unable to decrypt it
                sMsg = "IsR - The program cannot read some mandatory data - part 4B." & vbNewLine _
                        & "Please contact Harbourline Software."
                Return 9259
            ElseIf sTempString = "" Then
                'unable to decrypt it
                sMsg = "IsR - The program cannot read some mandatory data - part 4B2." & vbNewLine _
                     & "Please contact Harbourline Software."
                Return 9259
            End If


            'Trying to decode KEY2
            sTempString = Encrypt.Crypt("D", SoK3, sTempString)
            ' The stored unlock code must decode to the same 18-character hexadecimal shape that
            ' Reg4 must have.
            If sTempString.Length <> 18 OrElse _
                Not (IsNumeric("&H" & sTempString.Substring(0, 8)) And _
                        IsNumeric("&H" & sTempString.Substring(8, 2)) And _
                        IsNumeric("&H" & sTempString.Substring(10))) Then
                'unable to decrypt it
                sMsg = "IsR - The program cannot read some mandatory data - part 4C." & vbNewLine _
                        & "Please contact Harbourline Software."
                Return 9259
            End If

            'Is serial number good?
            strKeyCheck = Encrypt.Crypt("D", SoK2, sTempString)
            ' The unlock code decoded with SoK2 must equal SerN decoded with SoK1. Both are
            ' expected to yield the product code followed by the four drive digits.
            If strKeyCheck = Encrypt.Crypt("D", SoK1, SerN) Then
                'Check that C serial number has not changed
                lReturn = GetVolumeInformation("c:\", VolumeName, 255, lVSerialNumber, lVName, lSysFlags, FileSysName, 255)
                If lReturn = 0 Then
                    'Error accessing the drive
                    sMsg = "IsR - The program cannot access your C: drive - part 4D." & vbNewLine _
                        & "Please check your computer and try again."
                    Return 9259
                End If

                'Clean up the serial number
                strDObs = Format(Math.Abs(lVSerialNumber), "000000000000000")
                strDObs = strDObs.Substring(7, 8)

                ' Both the Reg2 short serial and characters 4-7 of the unlock code must match the
                ' current drive. Characters 0-3 must then match ProductCode.
                If Not (strShrtSer.CompareTo(strDObs) = 0 And _
                        strKeyCheck.Substring(4, 4).CompareTo(strDObs.Substring(4, 4)) = 0) Then
                    'Software registered in another computer
                    sMsg = "IsR - The program was registered on another computer." & vbNewLine _
                        & "It cannot run properly as the licence is granted per user."
                    Return 9259
                Else
                    'Registration code found - Product code check -
                    If strKeyCheck.Substring(0, 4) <> ProductCode Then
                        'Trying to crack the software by copying the last two regkeys of another product
                        sMsg = "IsR - The program mandatory data is copied from another product." & vbNewLine _
                            & "The program cannot run properly."
                        Return 9259
                    End If
                    sMsg = ""
                    Return 9257
                End If
            Else
                sMsg = "Invalid unlock code"
                Return 9259
            End If
        End If


    End Function
#End Region

#Region "Transfer Reg Key"
    ''' <summary>
    ''' Returns True whenever the code matches SerN, even if storing it fails; sMsg then tells the
    ''' user to re-enter it at each start. Precondition: PCk has already run, so SerN and the
    ''' write-access flags are set.
    ''' </summary>
    Friend Function Rg(ByVal sRegCode As String, ByRef sMsg As String) As Boolean
        'Will decode KEY2 to check it is valid
        'If it is, will re-save KEY2 in the registry as it is now pointing to this computer

        Dim strKeyCheck As String 'will contain the crypted pointing key
        Dim strCodedData As String 'will contain the crypted data to be stored in the Registry
        Dim registry5 As RegistryKey = Nothing

        'Cleaning the registration code to be checked - background code is uppercase only, no spaces and no dashes
        Dim sBlueKeysLastStageUC_NDV As String = UCase(Trim(sRegCode))
        ' Only outer spaces are trimmed; dashes are removed anywhere. "ab12-cd34 " becomes
        ' "AB12CD34".
        sBlueKeysLastStageUC_NDV = Replace(sBlueKeysLastStageUC_NDV, "-", "")

        'Trying to decode the reg. code
        strKeyCheck = Encrypt.Crypt("D", SoK2, sBlueKeysLastStageUC_NDV)
        ' Uses the same comparison as IsR part 4, so a code accepted here passes the SerN check on
        ' the next start.
        If strKeyCheck = Encrypt.Crypt("D", SoK1, SerN) Then
            'Uploading code to the registry
            strCodedData = Encrypt.Crypt("E", SoK3, sBlueKeysLastStageUC_NDV)
            Try
                'Update registry
                If mbLocalMachineWriteAccess Then
                    registry5 = Registry.LocalMachine.CreateSubKey("SOFTWARE\Softs\" & Reg5)
                ElseIf mbCurrentUserWriteAccess Then
                    registry5 = Registry.CurrentUser.CreateSubKey("SOFTWARE\Softs\" & Reg5)
                End If

                ' HKLM is preferred when writable. The code is re-encrypted with SoK3, which is
                ' the form IsR decodes before applying SoK2.
                registry5.SetValue(Nothing, strCodedData)
                registry5.Close()
            Catch ex As Exception
                'Unable to save the reg key
                sMsg = "The registration code is valid but the program is unable to" & vbNewLine _
                    & "write the code on the computer." & vbNewLine _
                    & "Please contact Harbourline Software." & vbNewLine _
                    & "In the meantime, you can run the program but" & vbNewLine _
                    & "you will need to enter the code at each start."
                'if writing to the registry failed then it will request the user to enter the registration code each try
            End Try

            Return True
        Else
            sMsg = "This is not a valid registration code."
            Return False
        End If

    End Function
#End Region


#Region "Methods extracting data from main private function PcK"
    ''' <summary>
    ''' Groups 18 characters as 4-4-4-4-2: "ABCDEFGHIJKLMNOPQR" becomes "ABCD-EFGH-IJKL-MNOP-QR".
    ''' Any other length is returned unformatted.
    ''' </summary>
    Public Function GetSerialNumber() As String
        'Will return the formatted serial number based on the value of SerN (18 digits)
        If SerN.Length = 18 Then
            GetSerialNumber = SerN.Substring(0, 4) & "-" & _
            SerN.Substring(4, 4) & "-" & _
            SerN.Substring(8, 4) & "-" & _
            SerN.Substring(12, 4) & "-" & _
            SerN.Substring(16, 2)
        Else
            Return SerN
        End If
    End Function

#End Region

#Region "Date Checking Methods"
    Friend Function CheckComputerDate() As Date
        'Will return the computer date to the best extend by retrieving the date from the Internet
        'or the registry. If they are not available, then current date will be return - which will
        'be any change by the user to change the computer date.
        Dim datCurrentDay As Date

        Dim clsInternetTimeObject As New clsInternetTime

        ' Sources in order of preference: internet time, then the registry time stamp, then the
        ' local clock. Only the last one can be moved by changing the PC's date.
        If Not clsInternetTimeObject.GetInternetUTC(datCurrentDay) Then
            If Not clsRegistryTime.GetRegistryTimeStamp(datCurrentDay) Then
                datCurrentDay = Now
            End If
        End If
        clsInternetTimeObject = Nothing

        Return datCurrentDay
    End Function

    ''' <summary>
    ''' The marker file makes IsTFile true, which skips the trial block so every later run returns
    ''' 9258. Any failure, for example no write access to the program folder, is ignored, and the
    ''' Reg3 "XX" marker then carries the invalidation alone.
    ''' </summary>
    Private Sub CreateTFile()
        'Will create the last trial level physical file on the hard drive if anything fails.
        'WARNING: FILE SHOULD BE LINKED TO ANOTHER PRODUCT.

        Try
            Dim sDayCount, sFilePath As String
            Dim dCreateDate As Date = #2/21/2002 2:25:23 PM#
            Dim oStreamWriter As IO.StreamWriter

            'Initialisation of values
            Randomize()

            ' Rnd()*2 lies in [0, 2), and CInt rounds it to 0, 1 or 2, so the name ends in "1",
            ' "2" or "3". These are exactly the three names IsTFile checks.
            sDayCount = ChrW(49 + CInt(Rnd() * 2))  'Randomly create the x in the ReadMe file name
            sFilePath = Application.StartupPath & "\ReadMe_Seamanship" & sDayCount & ".txt"

            'Create the ReadMe file
            oStreamWriter = IO.File.CreateText(sFilePath)
            oStreamWriter.WriteLine("For technical help, please e-mail Harbourline Software at")
            oStreamWriter.WriteLine("techhelp@harbourline.example")
            oStreamWriter.WriteLine()
            oStreamWriter.WriteLine("ReadMe - Feb 2002")
            oStreamWriter.Close()

            'Change hidden file to original date
            IO.File.SetCreationTimeUtc(sFilePath, dCreateDate)
            ' The file times are set back to a fixed value and the file is marked Hidden and
            ' System, so it does not show up in a normal folder listing.
            IO.File.SetLastAccessTime(sFilePath, dCreateDate)
            IO.File.SetLastWriteTime(sFilePath, dCreateDate)
            IO.File.SetAttributes(sFilePath, IO.FileAttributes.System Or IO.FileAttributes.Hidden)
        Catch ex As Exception
            'IGNORE IF FAILED ANYWAY
        End Try

    End Sub

    ''' <summary>
    ''' True if any of the three marker names exists in the startup folder. An exception while
    ''' checking counts as absent.
    ''' </summary>
    Private Function IsTFile() As Boolean
        'This function will check the existance of the ReadMe marker files in the installed folder
        'If at least one file exists then return True

        Dim sFilePath As String

        Dim bExists1 As Boolean = False

        Try
            sFilePath = Application.StartupPath & "\ReadMe_Seamanship1.txt"
            If IO.File.Exists(sFilePath) = True Then Return True

            sFilePath = Application.StartupPath & "\ReadMe_Seamanship2.txt"
            If IO.File.Exists(sFilePath) = True Then Return True

            'Last check - file 3
            sFilePath = Application.StartupPath & "\ReadMe_Seamanship3.txt"
            Return IO.File.Exists(sFilePath)
        Catch ex As Exception
            'unable to check as no access
            Return False
        End Try

    End Function
#End Region

#Region "Insurance Protection Module"
    ''' <summary>
    ''' Writes the insurance value (Reg6StartValue encrypted with SoK4) only when neither hive
    ''' already has one. An existing value is never overwritten.
    ''' </summary>
    Private Sub InsPtAlloc()
        'Will reset the Insurance value (R6) if exists in either HKLM or HKCU

        Try
            'Initialisation of value and top-level procedure variables
            Dim SInsP As String = Reg6
            Dim VInsP As String = Encrypt.Crypt("E", SoK4, Reg6StartValue)

            ' These assignments replace the class-level access flags that PCk set for Reg2. PCk
            ' uses these values afterwards.
            mbLocalMachineReadAccess = AccLM("SOFTWARE\Softs\" & SInsP, False)
            mbLocalMachineWriteAccess = AccLM("SOFTWARE\Softs\" & SInsP, True)
            mbCurrentUserReadAccess = AccCu("SOFTWARE\Softs\" & SInsP, False)
            mbCurrentUserWriteAccess = AccCu("SOFTWARE\Softs\" & SInsP, True)

            'Check if approriate registry value exists - if so, end.
            If TestVal("HKLM", "SOFTWARE\Softs\" & SInsP) Then Exit Sub   'Insurance already in place in HKLM

            ' An HKCU value is promoted to HKLM when possible; otherwise it stays where it is.
            If TestVal("HKCU", "SOFTWARE\Softs\" & SInsP) Then
                'Copy the registry key from HKCU to HKLM
                If mbLocalMachineWriteAccess Then
                    CU2LM("SOFTWARE\Softs\" & SInsP)
                Else
                    'just exit the sub as insurance is already in place
                    Exit Sub
                End If
            Else
                'Key not set either in HKLM & HKCU
                'So, set in HKLM if write permissions & if not in HKCU compatible permissions
                If mbLocalMachineWriteAccess Then
                    WriteVal("HKLM", "SOFTWARE\Softs\" & SInsP, VInsP)
                ElseIf mbCurrentUserWriteAccess Then
                    WriteVal("HKCU", "SOFTWARE\Softs\" & SInsP, VInsP)
                Else
                    'No write permissions - end of the sub
                End If
            End If

        Catch ex As Exception
            MsgBox("Error in InsPtAlloc" & vbNewLine & ex.Message, MsgBoxStyle.Information, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when strKey has a default value. A missing key gives Nothing from OpenSubKey,
    ''' and the resulting exception is caught as False.
    ''' </summary>
    Private Function TestVal(ByVal strRegLocation As String, ByVal strKey As String) As Boolean
        'Will return true if string is not nothing.
        'As the strKey is used in one place only, strRegLocation will need to contain the full params

        Dim k As RegistryKey
        Dim strTemp As String

        Try
            If strRegLocation = "HKLM" Then
                k = Registry.LocalMachine.OpenSubKey(strKey)
            Else
                k = Registry.CurrentUser.OpenSubKey(strKey)
            End If

            ' "NOT_FOUND" is the sentinel for no default value, so a stored value equal to it also
            ' reads as absent.
            strTemp = CStr(k.GetValue(Nothing, "NOT_FOUND")) 'Get the value beginning
            k.Close()
            If strTemp = "NOT_FOUND" Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region
End Class
