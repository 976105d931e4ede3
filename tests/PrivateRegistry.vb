Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Xunit

' Every test works on one shared registry store, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The registry the tests read and write: Mono's store, pointed by the README's test command at
''' temporary folders, and emptied before each test.
''' </summary>
Module PrivateRegistry
    Public Const Addins As String = "Software\Microsoft\Office\Outlook\Addins\"

    Public Sub Empty()
        For Each folder As String In {Environment.GetEnvironmentVariable("HOME"), Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH")}
            Assert.StartsWith(IO.Path.GetTempPath(), folder & "")
        Next
        Registry.CurrentUser.DeleteSubKeyTree("Software", False)
        Registry.LocalMachine.DeleteSubKeyTree("Software", False)
    End Sub

    Public Sub SetValue(ByVal hive As RegistryKey, ByVal keyName As String, ByVal name As String, ByVal value As Object)
        Using key As RegistryKey = hive.CreateSubKey(keyName)
            key.SetValue(name, value)
        End Using
    End Sub

    Public Function Exists(ByVal hive As RegistryKey, ByVal keyName As String) As Boolean
        Using key As RegistryKey = hive.OpenSubKey(keyName)
            Return key IsNot Nothing
        End Using
    End Function

    ''' <summary>A DisabledItems value: 12 bytes of header, then the item's path in UTF-16.</summary>
    Public Function DisabledItem(ByVal path As String) As Byte()
        Return New Byte(11) {}.Concat(Text.Encoding.Unicode.GetBytes(path)).ToArray()
    End Function

    ''' <summary>
    ''' Runs a step while closing each message box it opens (under Mono, a Form whose Text is the
    ''' caption), and returns them as "caption: text".
    ''' </summary>
    Public Function ClosingBoxes(ByVal stepTaken As Action) As List(Of String)
        Dim boxes As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                        Dim text As Object = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                        boxes.Add(box.Text & ": " & CStr(text))
                        box.Close()
                    Next
                End Sub
            timer.Start()
            stepTaken()
        End Using
        Return boxes
    End Function
End Module
