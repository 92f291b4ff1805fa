Option Explicit On
Option Strict On

Imports System.IO.Ports                      'SerialPort's library
Imports System.Text                          'για τα (StringBuilder)
Imports System.Text.RegularExpressions       'για το RegEx
Imports System.Threading                     ' Needed For Thread.Sleep(), Mutex ...
Imports Microsoft.Win32
Imports Microsoft.VisualBasic


Partial Public Class FrmRentador

#Region "Exit the Program"

    Private Sub BtnExit_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles BtnExit.Click

        ' Exit the program.
        Dim msg As DialogResult
        msg = MessageBox.Show(RM.GetString("D_End"), "RENTADOR", _
                              MessageBoxButtons.YesNo, _
                              MessageBoxIcon.Question)
        ' Only a No answer cancels the exit; every other result runs the shutdown steps below.
        If msg = DialogResult.No Then
        Else
            ' The shutdown order matters: stop the tone and detach the port handler before the
            ' pins are switched off and the form closes.
            Strt_Stop_Tone(Patch.StopTone)  'Σταμάτα τον ήχο του buzzer
            ' DataReceived fires on a worker thread, so detaching it first keeps incoming port
            ' data from reaching a handler while the form is being torn down.
            RemoveHandler mySPort.DataReceived, AddressOf Me.mySPort_DataReceived
            ' Pause before switching off the pins so the earlier commands to the device have time
            ' to take effect.
            Wait_dSec(2)
            OFF_PinGRY()                         ' Απενεργοποίησε το Red Pin 8 - Στη σειρά ομαλά
            ' Close raises the form's closing events; Application.Exit then closes any other open
            ' forms and ends the message loop.
            Me.Close()
            Application.Exit()
        End If

    End Sub

#End Region

End Class
