Imports System.Windows.Forms
Imports ObdeVanDLL

Public Class frmNewSyringe

    Private Sub frmNewSyringe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The list holds "1" to "16" in order, so index 0 makes address 1 the default.
        Me.cbxAddress.SelectedIndex = 0
    End Sub

    Private Sub bthHome_Click(sender As Object, e As EventArgs) Handles bthHome.Click
        Dim SubAddress As Integer
        Dim dblVolume As Double
        Dim ValvePos As Integer
    
        ' Repeats the plunger instructions until the operator answers Yes; answering No shows them
        ' again, and there is no other way out of the loop.
        Do While (True)
            MessageBox.Show("Turn the pump upside down, then insert a screw driver into the hole beneath " &
                            "the syringe and turn the lead screws until the syringe plunger is all the way " &
                            "to the top of the pump.   Do not over-tighten the syringe." & vbCrLf &
                           "When the syringe plunger is all the way up, click OK to continue.", "Syringe Home Position", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            If (MessageBox.Show("Is the syringe plunger at the top of the syringe now?", "Syringe Plunger Home", MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes) Then
                Exit Do
            End If
        Loop

        ' Adding 1 turns the list position into the address shown, e.g. index 2 (item "3") gives
        ' address 3.
        SubAddress = Me.cbxAddress.SelectedIndex + 1


        ' Maps the checked size to a volume in ml, e.g. 250 ul gives 0.25. These are the same
        ' numbers as each button's Tag. The buttons share one group box and 10 ml starts checked,
        ' so exactly one branch matches.
        If (Me.rdoSyringe10ul.Checked = True) Then
            dblVolume = 0.01
        ElseIf (Me.rdoSyringe25ul.Checked = True) Then
            dblVolume = 0.025
        ElseIf (Me.rdoSyringe50ul.Checked = True) Then
            dblVolume = 0.05
        ElseIf (Me.rdoSyringe100ul.Checked = True) Then
            dblVolume = 0.1
        ElseIf (Me.rdoSyringe250ul.Checked = True) Then
            dblVolume = 0.25
        ElseIf (Me.rdoSyringe500ul.Checked = True) Then
            dblVolume = 0.5
        ElseIf (Me.rdoSyringe1ml.Checked = True) Then
            dblVolume = 1.0
        ElseIf (Me.rdoSyringe1_25ml.Checked = True) Then
            dblVolume = 1.25
        ElseIf (Me.rdoSyringe2_5ml.Checked = True) Then
            dblVolume = 2.5
        ElseIf (Me.rdoSyringe5ml.Checked = True) Then
            dblVolume = 5.0
        ElseIf (Me.rdoSyringe10ml.Checked = True) Then
            dblVolume = 10.0
        ElseIf (Me.rdoSyringe25ml.Checked = True) Then
            dblVolume = 25.0
        ElseIf (Me.rdoSyringe50ml.Checked = True) Then
            dblVolume = 50.0
        End If

        ' The port count comes from the checked button in the second group box, which starts at 8.
        If (Me.rdoValvePorts3.Checked = True) Then
            ValvePos = 3
        ElseIf (Me.rdoValvePorts4.Checked = True) Then
            ValvePos = 4
        ElseIf (Me.rdoValvePorts6.Checked = True) Then
            ValvePos = 6
        ElseIf (Me.rdoValvePorts8.Checked = True) Then
            ValvePos = 8
        End If

        ' The label stays visible while the three pump calls run and is hidden once they return.
        ' It is painted at once, as the calls below run on this thread.
        Me.lblHome.Visible = True
        Me.lblHome.Refresh()
   
        ' Size and port count go to the pump before the homing command, all to the same address.
        frmMain.Pump.SetSyringeSize(SubAddress, dblVolume)
        frmMain.Pump.SetPortCount(SubAddress, ValvePos)
        frmMain.Pump.SetHome_Step2(SubAddress)
        Me.lblHome.Visible = False

        ' Cancel leaves the form open, so pressing the button again repeats the whole sequence.
        If (MessageBox.Show("If the syringe plunger is at the HOME position and the syringe size and port count are " &
                            "correct, then click OK to exit, or Cancel to home the syringe again.",
                              "Home Complete", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK) Then
            Me.Close()
        End If
    End Sub

End Class
