Imports Microsoft.Win32
Imports Xunit

Public Class CResetAddInTests
    ''' <summary>
    ''' The prog ID that every CResetAddIn call in these tests is asked about, except the one
    ''' deliberately absent prog ID.
    ''' </summary>
    Private Const Engine As String = "ElnetoSoftwareEngine.Connect"

    <Fact>
    Public Sub IsAddinDisabledNeedsLoadBehavior3InEitherHiveAndNoResiliencyKey()
        PrivateRegistry.Empty()
        ' An empty store has no LoadBehavior in either hive, so the add-in reads as disabled.
        Assert.True(New CResetAddIn().IsAddinDisabled(Engine))

        SetValue(Registry.CurrentUser, Addins & Engine, "LoadBehavior", 3)
        Assert.False(New CResetAddIn().IsAddinDisabled(Engine))

        ' CurrentUser at 2 alongside LocalMachine at 3 still reads as enabled, so a value of 3 in
        ' one hive is enough.
        SetValue(Registry.CurrentUser, Addins & Engine, "LoadBehavior", 2)
        SetValue(Registry.LocalMachine, Addins & Engine, "LoadBehavior", 3)
        Assert.False(New CResetAddIn().IsAddinDisabled(Engine))

        ' Even with LoadBehavior 3 present, an empty Office 15.0 Resiliency key under CurrentUser
        ' turns the answer back to disabled.
        Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\15.0\Outlook\Resiliency").Close()
        Assert.True(New CResetAddIn().IsAddinDisabled(Engine))
    End Sub

    <Fact>
    Public Sub SetLoadBehaviorChangesAnExistingLocalMachineKeyOnly()
        PrivateRegistry.Empty()
        SetValue(Registry.CurrentUser, Addins & Engine, "LoadBehavior", 2)
        SetValue(Registry.LocalMachine, Addins & Engine, "LoadBehavior", 2)

        ' Both calls return True, including the one for a prog ID that has no key, and that
        ' missing key is created in neither the plain nor the WOW6432Node view.
        Assert.True(New CResetAddIn().SetLoadBehavior(Engine, 3))
        Assert.True(New CResetAddIn().SetLoadBehavior("Absent.Connect", 3))

        ' Only the LocalMachine value is rewritten; the CurrentUser value keeps 2.
        Assert.Equal(3, Registry.LocalMachine.OpenSubKey(Addins & Engine).GetValue("LoadBehavior"))
        Assert.Equal(2, Registry.CurrentUser.OpenSubKey(Addins & Engine).GetValue("LoadBehavior"))
        Assert.False(Exists(Registry.LocalMachine, Addins & "Absent.Connect"))
        Assert.False(Exists(Registry.LocalMachine, "Software\WOW6432Node\Microsoft\Office\Outlook\Addins\Absent.Connect"))

        ' A LocalMachine key that can't be written (its values file is here a folder) fails with the error box.
        Dim values As String = IO.Path.Combine(Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH"), "LocalMachine", (Addins & Engine).ToLower().Replace("\"c, "/"c), "values.xml")
        IO.File.Delete(values)
        IO.Directory.CreateDirectory(values)
        Try
            Dim written As Boolean = True
            ' ClosingBoxes dismisses the error box so the call can return; written starts True, so
            ' a False result must come from the call itself.
            Dim boxes As List(Of String) = ClosingBoxes(Sub() written = New CResetAddIn().SetLoadBehavior(Engine, 4))
            Assert.False(written)
            Assert.StartsWith("SetLoadBehavior: Error occurred at line 68.", Assert.Single(boxes))
        Finally
            ' Deleting the folder in Finally stops later tests, which reuse the same store, from
            ' meeting an unwritable key.
            IO.Directory.Delete(values)
        End Try
    End Sub

    <Fact>
    Public Sub ReconnectAddinRestartsOnlyTheFirstEngineEntry()
        Dim outlook As New Outlook.Application
        ' Item counts from 1 over this order: an unrelated entry, then the Engine prog ID twice.
        For Each progId As String In {"Other.Connect", Engine, Engine}
            outlook.COMAddIns.Entries.Add(New Outlook.COMAddIn With {.ProgId = progId})
        Next

        Assert.True(New CResetAddIn().ReconnectAddin(outlook))

        ' Only the second entry, the first with the Engine prog ID, is connected; the third stays
        ' False.
        Assert.Equal({False, True, False}, outlook.COMAddIns.Entries.Select(Function(a) a.Connect))
    End Sub

    <Fact>
    Public Sub DeleteResiliencyKeyRemovesTheNativeDisabledItemsKeys()
        PrivateRegistry.Empty()
        ' Two native paths and one WOW6432Node path, each given a DisabledItems value that names a
        ' dll.
        Dim resiliencyKeys As String() = {"Software\Microsoft\Office\14.0\Outlook\Resiliency",
                                          "Software\Microsoft\Office\16.0\Outlook\Resiliency",
                                          "Software\WOW6432Node\Microsoft\Office\16.0\Outlook\Resiliency"}
        For Each resiliency As String In resiliencyKeys
            SetValue(Registry.CurrentUser, resiliency & "\DisabledItems", "A1", DisabledItem("c:\elneto\engine.dll"))
        Next

        Dim deleted As Boolean
        ' The delete must finish without opening any message box.
        Assert.Empty(ClosingBoxes(Sub() deleted = New CResetAddIn().DeleteResiliencyKey()))
        Assert.True(deleted)

        ' The 14.0 and 16.0 DisabledItems keys are removed, the WOW6432Node one stays, and every
        ' parent Resiliency key remains.
        Assert.Equal({False, False, True}, resiliencyKeys.Select(Function(k) Exists(Registry.CurrentUser, k & "\DisabledItems")))
        Assert.All(resiliencyKeys, Sub(k) Assert.True(Exists(Registry.CurrentUser, k)))
    End Sub
End Class
