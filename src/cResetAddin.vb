' Resets an Outlook COM add-in by reading and editing its registry entries and by toggling it in a
' running Outlook. IsAddinDisabled reads LoadBehavior from HKCU, then HKLM, and then looks for
' Office Resiliency keys. SetLoadBehavior, CleanLoadBehaviors, DeleteResiliencyValue and
' DeleteResiliencyKey change those same kinds of keys, and ReconnectAddin turns the add-in's
' Connect state off and on through the Outlook object passed in. IsAddinDisabled, SetLoadBehavior
' and DeleteResiliencyValue try WOW6432Node paths only when the process is 64-bit (IntPtr.Size =
' 8). The methods trap errors with On Error handlers instead of letting them propagate, and
' WriteToLog shows trace boxes only when DebugWanted is set.
Imports Microsoft.Win32
Friend Class CResetAddIn

    ''' <summary>
    ''' Read only by WriteToLog. It is False by default, so trace message boxes stay hidden until
    ''' DebugWanted is set to True.
    ''' </summary>
    Private m_debugWanted As Boolean

    Public Property DebugWanted() As Boolean
        Get
            Return m_debugWanted
        End Get
        Set(ByVal value As Boolean)
            m_debugWanted = value
        End Set
    End Property

    ''' <summary>
    ''' Removes the add-in registration keys for both ProgIds. Errors inside DeleteKey are shown
    ''' there, so this returns True even when a key under LocalMachine could not be deleted.
    ''' </summary>
    Public Function CleanLoadBehaviors(ByVal debugWanted As Boolean) As Boolean
        On Error GoTo PROC_ERR

        Dim fullKeyName As String
        Dim lineNum As Integer

        CleanLoadBehaviors = False

        ' DeleteKey splits each path at its last backslash and removes the child key with all its
        ' values and subkeys, so each call clears one whole add-in registration.
        fullKeyName = "Software\Microsoft\Office\Outlook\Addins\ElnetoSoftware.Connect"
        Call DeleteKey(fullKeyName, Registry.CurrentUser)

        fullKeyName = "Software\WOW6432Node\Microsoft\Office\Outlook\Addins\ElnetoSoftware.Connect"
        Call DeleteKey(fullKeyName, Registry.CurrentUser)

        fullKeyName = "Software\Microsoft\Office\Outlook\Addins\ElnetoSoftware.Connect"
        Call DeleteKey(fullKeyName, Registry.LocalMachine)

        fullKeyName = "Software\WOW6432Node\Microsoft\Office\Outlook\Addins\ElnetoSoftware.Connect"
        Call DeleteKey(fullKeyName, Registry.LocalMachine)

        fullKeyName = "Software\Microsoft\Office\Outlook\Addins\ElnetoSoftwareEngine.Connect"
        Call DeleteKey(fullKeyName, Registry.CurrentUser)

        fullKeyName = "Software\WOW6432Node\Microsoft\Office\Outlook\Addins\ElnetoSoftwareEngine.Connect"
        Call DeleteKey(fullKeyName, Registry.CurrentUser)

        CleanLoadBehaviors = True

PROC_EXIT:
        Exit Function
PROC_ERR:
        MsgBox("Error occurred at line " & lineNum & ".  Reason: " & Err.Description, _
          MsgBoxStyle.OkOnly, "GetLoadBehavior")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Deletes fullKeyName and everything beneath it from the given hive. The parent is opened
    ''' because DeleteSubKeyTree removes a child of the key it is called on. Example:
    ''' ...\Outlook\Addins\ElnetoSoftware.Connect gives the parent ...\Outlook\Addins and the child
    ''' ElnetoSoftware.Connect. A path with no backslash makes Substring fail and lands in the error
    ''' handler.
    ''' </summary>
    Private Sub DeleteKey(ByVal fullKeyName As String, ByVal hkeyWanted As RegistryKey)
        On Error GoTo err_level_1

        Dim subKeyName As String
        Dim parentKeyName As String
        Dim regKey As RegistryKey

        parentKeyName = fullKeyName.Substring(0, fullKeyName.LastIndexOf("\"c))
        subKeyName = fullKeyName.Substring(fullKeyName.LastIndexOf("\"c) + 1)

        ' A missing parent returns Nothing and is only logged. Lacking write permission on the
        ' hive raises an error and goes to err_level_1.
        regKey = hkeyWanted.OpenSubKey(parentKeyName, True)

        If regKey IsNot Nothing Then
            WriteToLog("Checking " & hkeyWanted.ToString & "\" & fullKeyName & ": Found", MsgBoxStyle.OkOnly, "DeleteKey")
            ' A missing child is not an error here, so a missing registration counts as nothing
            ' to do.
            regKey.DeleteSubKeyTree(subKeyName, False)
            regKey.Close()
        Else
            WriteToLog("Checking " & hkeyWanted.ToString & "\" & fullKeyName & ": Not found", MsgBoxStyle.OkOnly, "DeleteKey")
        End If

        regKey = Nothing
        Exit Sub

' Shows the reason and ends the sub without rethrowing, so the caller goes on with its next key.
err_level_1:
        MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkCancel, "EnableAddIn.DeleteKey")

    End Sub

    ''' <summary>
    ''' Returns True when the add-in's LoadBehavior is not 3, or when any of the listed Outlook
    ''' Resiliency keys exists for the current user. It returns False only when LoadBehavior is 3
    ''' and none of those keys exist. An error jumps to PROC_ERR and returns whatever
    ''' isDisabledAddin held at that moment.
    ''' </summary>
    Public Function IsAddinDisabled(ByVal addInName As String) As Boolean

        Dim loadBeh As Integer
        Dim regKey As RegistryKey
        Dim lineNum As Integer
        Dim disabledKey As String
        Dim isDisabledAddin As Boolean

        On Error GoTo PROC_ERR

        isDisabledAddin = False
        loadBeh = 0
        ' lineNum holds only markers that the error message reports. They are not source
        ' positions.
        lineNum = 60
        disabledKey = "Software\Microsoft\Office\Outlook\Addins\" & addInName
        regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
        If regKey IsNot Nothing Then
            lineNum = 64
            ' A missing value reads as 0. The returned Object is converted to Integer, and a value
            ' that cannot be converted raises an error.
            loadBeh = regKey.GetValue("LoadBehavior", 0)
            regKey.Close()
            regKey = Nothing
        Else
            ' The WOW6432Node key is read only when the native HKCU key is absent and the process
            ' is 64-bit.
            If IntPtr.Size = 8 Then
                disabledKey = "Software\WOW6432Node\Microsoft\Office\Outlook\Addins\" & addInName
                regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
                If regKey IsNot Nothing Then
                    lineNum = 64
                    loadBeh = regKey.GetValue("LoadBehavior", 0)
                    regKey.Close()
                    regKey = Nothing
                End If
            End If
        End If

        ' HKLM is consulted only when HKCU did not give 3, and it replaces loadBeh only if its key
        ' exists. Example: HKCU 2 with no HKLM key leaves 2, so the method returns True. HKCU 2
        ' with HKLM 3 gives 3 and goes on to the resiliency checks.
        If loadBeh <> 3 Then
            disabledKey = "Software\Microsoft\Office\Outlook\Addins\" & addInName
            regKey = Registry.LocalMachine.OpenSubKey(disabledKey, False)
            If regKey IsNot Nothing Then
                lineNum = 64
                loadBeh = regKey.GetValue("LoadBehavior", 0)
                regKey.Close()
                regKey = Nothing
            Else
                If IntPtr.Size = 8 Then
                    disabledKey = "Software\WOW6432Node\Microsoft\Office\Outlook\Addins\" & addInName
                    regKey = Registry.LocalMachine.OpenSubKey(disabledKey, False)
                    If regKey IsNot Nothing Then
                        lineNum = 64
                        loadBeh = regKey.GetValue("LoadBehavior", 0)
                        regKey.Close()
                        regKey = Nothing
                    End If
                End If
            End If
        End If

        WriteToLog("LoadBehavior: " & loadBeh, MsgBoxStyle.OkCancel, "IsAddinDisabled")

        If loadBeh <> 3 Then
            'return true (addin *is* deactivated).
            Return True
        End If

        'At this point, the LoadBehavior is correct (connect at startup)
        'Now, let's check for resiliency 
        disabledKey = "Software\Microsoft\Office\11.0\Outlook\Resiliency"
        ' Only the existence of each Resiliency key is tested, not its contents or addInName. Any
        ' such key under 11.0, 12.0, 14.0, 15.0 or 16.0 makes the result True, and later checks
        ' never set it back to False.
        regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
        If regKey IsNot Nothing Then
            isDisabledAddin = True
            regKey.Close()
            regKey = Nothing
        End If

        disabledKey = "Software\Microsoft\Office\12.0\Outlook\Resiliency"
        regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
        If regKey IsNot Nothing Then
            isDisabledAddin = True
            regKey.Close()
            regKey = Nothing
        End If

        disabledKey = "Software\Microsoft\Office\14.0\Outlook\Resiliency"
        regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
        If regKey IsNot Nothing Then
            isDisabledAddin = True
            regKey.Close()
            regKey = Nothing
        End If

        disabledKey = "Software\Microsoft\Office\15.0\Outlook\Resiliency"
        regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
        If regKey IsNot Nothing Then
            isDisabledAddin = True
            regKey.Close()
            regKey = Nothing
        End If

        disabledKey = "Software\Microsoft\Office\16.0\Outlook\Resiliency"
        regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
        If regKey IsNot Nothing Then
            isDisabledAddin = True
            regKey.Close()
            regKey = Nothing
        End If

        ' On a 64-bit process the WOW6432Node copies are checked as well as the native ones, not
        ' instead of them.
        If IntPtr.Size = 8 Then
            disabledKey = "Software\WOW6432Node\Microsoft\Office\11.0\Outlook\Resiliency"
            regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
            If regKey IsNot Nothing Then
                isDisabledAddin = True
                regKey.Close()
                regKey = Nothing
            End If

            disabledKey = "Software\WOW6432Node\Microsoft\Office\12.0\Outlook\Resiliency"
            regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
            If regKey IsNot Nothing Then
                isDisabledAddin = True
                regKey.Close()
                regKey = Nothing
            End If

            disabledKey = "Software\WOW6432Node\Microsoft\Office\14.0\Outlook\Resiliency"
            regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
            If regKey IsNot Nothing Then
                isDisabledAddin = True
                regKey.Close()
                regKey = Nothing
            End If

            disabledKey = "Software\WOW6432Node\Microsoft\Office\15.0\Outlook\Resiliency"
            regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
            If regKey IsNot Nothing Then
                isDisabledAddin = True
                regKey.Close()
                regKey = Nothing
            End If

            disabledKey = "Software\WOW6432Node\Microsoft\Office\16.0\Outlook\Resiliency"
            regKey = Registry.CurrentUser.OpenSubKey(disabledKey, False)
            If regKey IsNot Nothing Then
                isDisabledAddin = True
                regKey.Close()
                regKey = Nothing
            End If
        End If

PROC_EXIT:
        Return isDisabledAddin
PROC_ERR:
        MsgBox("Error occurred at line " & lineNum & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "GetLoadBehavior")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Writes newValue as a DWORD named LoadBehavior under HKLM. It uses the native key if that
    ''' exists, else the WOW6432Node key on a 64-bit process. It returns True even when neither key
    ''' exists and nothing is written. It returns False only when an error reaches PROC_ERR, for
    ''' example when the key cannot be opened for writing.
    ''' </summary>
    Public Function SetLoadBehavior(ByVal addInName As String, ByVal newValue As Integer) As Boolean
        On Error GoTo PROC_ERR

        Dim name As String
        Dim regKey As RegistryKey
        Dim lb As Integer
        Dim lineNum As Integer
        Dim flagOK As Boolean

        flagOK = False
        name = "Software\Microsoft\Office\Outlook\Addins\" & addInName
        lineNum = 60
        regKey = Registry.LocalMachine.OpenSubKey(name, True)
        lineNum = 64
        If regKey IsNot Nothing Then
            ' -1 marks a missing value and is used only in the trace message.
            lb = regKey.GetValue("LoadBehavior", -1)
            WriteToLog("Original LoadBehavior: " & lb, MsgBoxStyle.OkOnly, "SetLoadBehavior")
            lineNum = 66
            regKey.SetValue("LoadBehavior", newValue, Microsoft.Win32.RegistryValueKind.DWord)
            lineNum = 68
            ' Flush commits the change before the handle is closed.
            regKey.Flush()
            lineNum = 70
            regKey.Close()
            regKey = Nothing
        Else
            If IntPtr.Size = 8 Then
                name = "Software\WOW6432Node\Microsoft\Office\Outlook\Addins\" & addInName
                lineNum = 160
                regKey = Registry.LocalMachine.OpenSubKey(name, True)
                lineNum = 164
                If regKey IsNot Nothing Then
                    lb = regKey.GetValue("LoadBehavior", -1)
                    WriteToLog("Original LoadBehavior: " & lb, MsgBoxStyle.OkOnly, "SetLoadBehavior")
                    lineNum = 166
                    regKey.SetValue("LoadBehavior", newValue, Microsoft.Win32.RegistryValueKind.DWord)
                    lineNum = 168
                    regKey.Flush()
                    lineNum = 170
                    regKey.Close()
                    regKey = Nothing
                End If
            End If
        End If

        flagOK = True

PROC_EXIT:
        Return flagOK

PROC_ERR:
        MsgBox("Error occurred at line " & lineNum & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "SetLoadBehavior")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Searches the running Outlook's COMAddIns, late bound through olApp, for ProgId
    ''' ElnetoSoftwareEngine.Connect. The first match is disconnected and then reconnected. It
    ''' returns True even when no add-in matches.
    ''' </summary>
    Public Function ReconnectAddin(ByVal olApp As Object) As Boolean
        On Error GoTo PROC_ERR

        Dim i As Integer
        Dim endPt As Integer
        Dim success As Boolean

        success = False
        endPt = 2
        ' From here on, a failing statement is skipped instead of jumping to PROC_ERR, so errors
        ' from the COM calls do not stop the method before success is set.
        On Error Resume Next    'There's always a chance that someone has actually played with the addin itself and disabled his specific variant of our addin. If this is the case, things will error out here - and that's actually the best behavior.

        endPt = 100
        ' COMAddIns is indexed from 1, so the loop runs from 1 to Count.
        For i = 1 To olApp.COMAddIns.Count
            endPt = 102
            If olApp.COMAddIns.Item(i).ProgId = "ElnetoSoftwareEngine.Connect" Then
                endPt = 104
                olApp.COMAddIns.Item(i).Connect = False
                ' DoEvents lets pending window messages be processed between the disconnect and
                ' the reconnect.
                System.Windows.Forms.Application.DoEvents()
                endPt = 106
                olApp.COMAddIns.Item(i).Connect = True
                WriteToLog("Found and restarted the add-in", MsgBoxStyle.OkOnly, "ReconnectAddin")
                Exit For
            End If
        Next
        endPt = 20
        success = True

        ' Clears any error left by a skipped statement so that the caller does not see it in Err.
        Err.Clear()

PROC_EXIT:
        Return success

PROC_ERR:
        MsgBox("Error occurred at line " & endPt & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "Enable")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Runs DeleteSpecificResiliencyValue on the HKCU Resiliency path for versions 11.0, 12.0,
    ''' 14.0, 15.0 and 16.0, and on their WOW6432Node copies on a 64-bit process. The individual
    ''' results are discarded. A failure on one path moves on to the next, and the function returns
    ''' True.
    ''' </summary>
    Public Function DeleteResiliencyValue() As Boolean
        On Error Resume Next

        Dim fullKeyName As String

        fullKeyName = "Software\Microsoft\Office\11.0\Outlook\Resiliency"
        Call DeleteSpecificResiliencyValue(fullKeyName)
        fullKeyName = "Software\Microsoft\Office\12.0\Outlook\Resiliency"
        Call DeleteSpecificResiliencyValue(fullKeyName)
        fullKeyName = "Software\Microsoft\Office\14.0\Outlook\Resiliency"
        Call DeleteSpecificResiliencyValue(fullKeyName)
        fullKeyName = "Software\Microsoft\Office\15.0\Outlook\Resiliency"
        Call DeleteSpecificResiliencyValue(fullKeyName)
        fullKeyName = "Software\Microsoft\Office\16.0\Outlook\Resiliency"
        Call DeleteSpecificResiliencyValue(fullKeyName)

        If IntPtr.Size = 8 Then
            fullKeyName = "Software\WOW6432Node\Microsoft\Office\11.0\Outlook\Resiliency"
            Call DeleteSpecificResiliencyValue(fullKeyName)
            fullKeyName = "Software\WOW6432Node\Microsoft\Office\12.0\Outlook\Resiliency"
            Call DeleteSpecificResiliencyValue(fullKeyName)
            fullKeyName = "Software\WOW6432Node\Microsoft\Office\14.0\Outlook\Resiliency"
            Call DeleteSpecificResiliencyValue(fullKeyName)
            fullKeyName = "Software\WOW6432Node\Microsoft\Office\15.0\Outlook\Resiliency"
            Call DeleteSpecificResiliencyValue(fullKeyName)
            fullKeyName = "Software\WOW6432Node\Microsoft\Office\16.0\Outlook\Resiliency"
            Call DeleteSpecificResiliencyValue(fullKeyName)
        End If

        Return True

PROC_ERR:
        MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "ResetAddIn.DeleteResiliencyKey")
    End Function
    ''' <summary>
    ''' Removes every value from HKCU\keyPath\DisabledItems whose data, read as UTF-16 text after
    ''' the first 12 bytes, contains "elneto". It deletes DisabledItems itself when every value
    ''' matched. It returns True when at least one value matched. A failing statement is skipped and
    ''' the loop goes on.
    ''' </summary>
    Private Function DeleteSpecificResiliencyValue(ByVal keyPath As String) As Boolean
        On Error Resume Next

        Dim isValueFound As Boolean
        Dim registryKey As RegistryKey
        Dim valueNames As String()
        Dim valueName As String
        Dim byteArray As Byte()
        Dim tempString As String
        Dim cTotal As Integer
        Dim cCount As Integer
        Dim rk As RegistryKey

        registryKey = Registry.CurrentUser.OpenSubKey(keyPath & "\DisabledItems", True)
        If registryKey IsNot Nothing Then
            ' cTotal is taken before any deletion so that it can be compared with the match count
            ' afterwards.
            cTotal = registryKey.ValueCount
            If registryKey.ValueCount > 0 Then
                valueNames = registryKey.GetValueNames()
                cCount = 0
                For idx As Integer = 0 To valueNames.GetLength(0) - 1
                    valueName = valueNames(idx)
                    ' Both are reset on each pass because failed statements are skipped. If a
                    ' value is not binary, the assignment to byteArray fails, GetString then fails
                    ' on Nothing, and tempString stays empty. That value is then passed over
                    ' instead of being judged by the previous value's text.
                    byteArray = Nothing
                    tempString = ""
                    byteArray = registryKey.GetValue(valueName, "")
                    ' Decodes from byte 12 to the end. Data of exactly 12 bytes decodes to an
                    ' empty string, and shorter data makes the call fail, so such values are
                    ' skipped.
                    tempString = System.Text.Encoding.Unicode.GetString(byteArray, 12, byteArray.GetLength(0) - 12)
                    If tempString <> "" Then
                        ' Contains is case-sensitive, so only text holding this lowercase sequence
                        ' matches.
                        If tempString.Contains("elneto") = True Then
                            cCount += 1
                            registryKey.DeleteValue(valueName)
                        End If
                    End If
                Next

                registryKey.Flush()
                registryKey.Close()
                registryKey = Nothing
                ' Example: if 3 of 3 values match, cCount = cTotal = 3 and DisabledItems is
                ' removed. If only 2 of 3 match, the key stays with the remaining value.
                If cCount = cTotal Then
                    rk = Registry.CurrentUser.OpenSubKey(keyPath, True)
                    If rk IsNot Nothing Then
                        rk.DeleteSubKey("DisabledItems")
                        rk.Flush()
                        rk.Close()
                        rk = Nothing
                    End If
                End If
            Else
                registryKey.Close()
            End If
        End If

        ' cCount stays 0 when DisabledItems is missing, empty or holds no match.
        If cCount = 0 Then
            isValueFound = False
        Else
            isValueFound = True
        End If

        Return isValueFound

PROC_ERR:
        MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkCancel, "ResetAddIn.DeleteSpecificRegistryValue")
    End Function
    ''' <summary>
    ''' Passes each existing HKCU Office\version\Outlook\Resiliency key, opened writable, to
    ''' DeleteSpecificResiliencyKey, which removes its DisabledItems subkey. Only native paths are
    ''' visited. The result is that of the last key found, and False when none of the keys exists.
    ''' </summary>
    Public Function DeleteResiliencyKey() As Boolean
        On Error Resume Next

        Dim fullKeyName As String
        Dim registryKey As RegistryKey
        Dim functionSuccess As Boolean

        fullKeyName = "Software\Microsoft\Office\11.0\Outlook\Resiliency"
        registryKey = Registry.CurrentUser.OpenSubKey(fullKeyName, True)
        If registryKey IsNot Nothing Then
            functionSuccess = DeleteSpecificResiliencyKey(registryKey)
            registryKey = Nothing
        End If
        fullKeyName = "Software\Microsoft\Office\12.0\Outlook\Resiliency"
        registryKey = Registry.CurrentUser.OpenSubKey(fullKeyName, True)
        If registryKey IsNot Nothing Then
            functionSuccess = DeleteSpecificResiliencyKey(registryKey)
            registryKey = Nothing
        End If
        fullKeyName = "Software\Microsoft\Office\14.0\Outlook\Resiliency"
        registryKey = Registry.CurrentUser.OpenSubKey(fullKeyName, True)
        If registryKey IsNot Nothing Then
            functionSuccess = DeleteSpecificResiliencyKey(registryKey)
            registryKey = Nothing
        End If
        fullKeyName = "Software\Microsoft\Office\15.0\Outlook\Resiliency"
        registryKey = Registry.CurrentUser.OpenSubKey(fullKeyName, True)
        If registryKey IsNot Nothing Then
            functionSuccess = DeleteSpecificResiliencyKey(registryKey)
            registryKey = Nothing
        End If
        fullKeyName = "Software\Microsoft\Office\16.0\Outlook\Resiliency"
        registryKey = Registry.CurrentUser.OpenSubKey(fullKeyName, True)
        If registryKey IsNot Nothing Then
            functionSuccess = DeleteSpecificResiliencyKey(registryKey)
            registryKey = Nothing
        End If

        Return functionSuccess

PROC_ERR:
        MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "ResetAddIn.DeleteResiliencyKey")
    End Function
    ''' <summary>
    ''' Expects a key opened for writing. On success it flushes and closes that key, so the caller
    ''' must not use it afterwards.
    ''' </summary>
    Private Function DeleteSpecificResiliencyKey(ByVal registryKey As RegistryKey) As Boolean
        On Error GoTo PROC_ERR

        Dim flagOK As Boolean
        Dim lineNum As Integer

        flagOK = False
        lineNum = 4
        ' An absent DisabledItems is nothing to do. DeleteSubKey fails when it has subkeys. In that
        ' case the error path shows a message and returns False.
        registryKey.DeleteSubKey("DisabledItems", False)
        registryKey.Flush()
        registryKey.Close()

        flagOK = True

PROC_EXIT:
        Return flagOK

PROC_ERR:
        MsgBox("Error occurred at line " & lineNum & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, "DeleteResiliencyKey")
        Resume PROC_EXIT
    End Function

    ''' <summary>
    ''' Shows msg in a message box titled functionName only while m_debugWanted is True, and
    ''' otherwise does nothing. Callers can therefore trace freely. The button style is passed
    ''' through, and the button pressed is ignored.
    ''' </summary>
    Private Sub WriteToLog(ByVal msg As String, ByVal btns As MsgBoxStyle, ByVal functionName As String)
        If m_debugWanted = True Then
            MsgBox(msg, btns, functionName)
        End If
    End Sub
End Class
