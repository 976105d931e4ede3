' Resets an add-in's registry state through CResetAddIn when the enable button is clicked. The
' steps run in order: clear the resiliency value only if the add-in is reported disabled, clean
' the load behaviors, then set the add-in's load behavior to 3.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Private m_debugWanted As Boolean

    Private Sub cmdEnable_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEnable.Click
        Dim lngErrorLine As Integer
        Dim bWorked As Boolean
        Dim resetAddin As CResetAddIn

        On Error GoTo PROC_ERR

        m_debugWanted = False
        ' Any command-line argument, whatever its value, turns on the extra debug message boxes.
        If My.Application.CommandLineArgs.Count > 0 Then
            m_debugWanted = True
        End If

        ' The handler updates lngErrorLine as it goes, so the error message names the step that
        ' failed.
        lngErrorLine = 6

        resetAddin = New CResetAddIn
        resetAddin.DebugWanted = m_debugWanted

        If resetAddin.IsAddinDisabled("ElnetoSoftwareEngine.Connect") Then
            bWorked = resetAddin.DeleteResiliencyValue
        End If

        If m_debugWanted Then MsgBox("Cleaning registry entries", vbOKOnly, "EnableClick")
        resetAddin.CleanLoadBehaviors(m_debugWanted)
        lngErrorLine = 12
        bWorked = resetAddin.SetLoadBehavior("ElnetoSoftwareEngine.Connect", 3) '3 = LoadBehavior value that enables add-in

        lngErrorLine = 14


PROC_EXIT:
        resetAddin = Nothing
        ' Only the final SetLoadBehavior result decides this message. A raised error exits through
        ' PROC_ERR and never reaches it.
        If bWorked Then MsgBox("Successfully reset the add-in.  Be sure to restart Outlook.", vbOKOnly, "Enable")
        Exit Sub

PROC_ERR:
        MsgBox("Error occurred at line " & lngErrorLine & ".  Reason: " & Err.Description, vbOKOnly, "Enable")

    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
End Class
