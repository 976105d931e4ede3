Imports Microsoft.Win32
Imports Xunit

Public Class FrmMainTests

    <Fact>
    Public Sub StartOpensTheMainWindowWithItsIcon()
        ' Runs the built program as its own process under mono; if it is still running after five
        ' seconds, it did not end at start-up, and it is then killed.
        Using program As Process = Process.Start("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EnableAddIn.exe") & """")
            Assert.False(program.WaitForExit(5000), "the program ended at its start")
            program.Kill()
        End Using
        ' The form is also built in-process so its caption and icon can be checked directly.
        Using form As New frmMain
            Assert.Equal("Enable Add-In", form.Text)
            ' A form with no icon of its own shows the one default icon that all such forms share.
            Assert.NotSame(New System.Windows.Forms.Form().Icon, form.Icon)
        End Using
    End Sub

    <Fact>
    Public Sub EnableResetsADisabledAddinAndDiagnosticsSayEachStep()
        PrivateRegistry.Empty()
        ' Both hives get LoadBehavior 2 for the two prog IDs the form handles, plus an unrelated
        ' prog ID that must survive.
        For Each hive As RegistryKey In {Registry.CurrentUser, Registry.LocalMachine}
            For Each progId As String In {"ElnetoSoftwareEngine.Connect", "ElnetoSoftware.Connect", "Other.Connect"}
                SetValue(hive, Addins & progId, "LoadBehavior", 2)
            Next
        Next
        ' mixed gets one value whose path contains elneto and one whose path does not; elnetoOnly
        ' gets two elneto paths.
        Const mixed As String = "Software\Microsoft\Office\14.0\Outlook\Resiliency\DisabledItems"
        Const elnetoOnly As String = "Software\Microsoft\Office\16.0\Outlook\Resiliency\DisabledItems"
        SetValue(Registry.CurrentUser, mixed, "A1", DisabledItem("c:\program files\elneto\engine.dll"))
        SetValue(Registry.CurrentUser, mixed, "B2", DisabledItem("c:\other\other.dll"))
        SetValue(Registry.CurrentUser, elnetoOnly, "C3", DisabledItem("c:\elneto\one.dll"))
        SetValue(Registry.CurrentUser, elnetoOnly, "D4", DisabledItem("c:\elneto\two.dll"))

        Dim boxes As List(Of String)
        Using form As New frmMain
            form.Show()
            ' PerformClick runs the Enable handler on this thread, and ClosingBoxes records and
            ' closes every box it shows, diagnostics included.
            boxes = ClosingBoxes(AddressOf form.cmdEnable.PerformClick)
        End Using

        ' Every CurrentUser key of both prog IDs and the LocalMachine key of the second go; the
        ' Engine LocalMachine key stays and is reset to 3 as a DWord, while Other.Connect remains
        ' in both hives.
        Assert.False(Exists(Registry.CurrentUser, Addins & "ElnetoSoftwareEngine.Connect"))
        Assert.False(Exists(Registry.CurrentUser, Addins & "ElnetoSoftware.Connect"))
        Assert.False(Exists(Registry.LocalMachine, Addins & "ElnetoSoftware.Connect"))
        Assert.True(Exists(Registry.CurrentUser, Addins & "Other.Connect"))
        Assert.True(Exists(Registry.LocalMachine, Addins & "Other.Connect"))
        Using engine As RegistryKey = Registry.LocalMachine.OpenSubKey(Addins & "ElnetoSoftwareEngine.Connect")
            Assert.Equal(3, engine.GetValue("LoadBehavior"))
            Assert.Equal(RegistryValueKind.DWord, engine.GetValueKind("LoadBehavior"))
        End Using
        ' Only the value that does not name elneto remains, and a DisabledItems key holding only
        ' elneto values is deleted whole.
        Using items As RegistryKey = Registry.CurrentUser.OpenSubKey(mixed)
            Assert.Equal({"B2"}, items.GetValueNames())
        End Using
        Assert.False(Exists(Registry.CurrentUser, elnetoOnly))

        ' The test host is started with arguments, so the diagnostic boxes are on.
        Assert.Contains("IsAddinDisabled: LoadBehavior: 2", boxes)
        Assert.Contains("EnableClick: Cleaning registry entries", boxes)
        Assert.Contains("DeleteKey: Checking HKEY_CURRENT_USER\" & Addins & "ElnetoSoftware.Connect: Found", boxes)
        Assert.Contains("DeleteKey: Checking HKEY_CURRENT_USER\Software\WOW6432Node\Microsoft\Office\Outlook\Addins\ElnetoSoftware.Connect: Not found", boxes)
        Assert.Contains("SetLoadBehavior: Original LoadBehavior: 2", boxes)
        ' The success box is the last one shown.
        Assert.Equal("Enable: Successfully reset the add-in.  Be sure to restart Outlook.", boxes.Last())
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        ' This form is not in a Using block, so only the Exit button can have disposed it when
        ' IsDisposed is checked.
        Dim form As New frmMain
        form.Show()
        form.cmdExit.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub
End Class
