''' <summary>
''' Lets the user step through the wizard's fans one at a time. The Next and Previous buttons first
''' set every fan to minimum through frmWizard, then run only the selected fan at the maximum duty
''' cycle entered on the wizard, and show its chosen usage in the label. Closing returns every fan
''' channel to automatic control.
''' </summary>
Public Class RLPopup
    ''' <summary>
    ''' One-based number of the fan now running at its maximum; 0 means no fan is selected. The
    ''' buttons keep it within 0 to FCCount.
    ''' </summary>
    Private CurrentFan As Integer = 0

    Private Sub ClosePopup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClosePopup.Click
        ' Channels are zero-based, so this visits channels 0 to FCCount-1.
        For i As Integer = 1 To frmWizard.FCCount
            frmWizard.SetPWMAuto(i - 1)
        Next
        Me.Close()
    End Sub

    Private Sub NextFan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextFan.Click
        ' All fans drop to minimum first so that only the newly selected fan is left running.
        frmWizard.SetFansToMin()
    
        If CurrentFan < frmWizard.FCCount Then
            CurrentFan = CurrentFan + 1
        End If
        ' The fan number maps to a zero-based channel, so fan 3 drives channel 2. At the last fan
        ' the count is capped, so that fan is simply applied again.
        frmWizard.SetPWMDuty(CurrentFan - 1, GetFanMaxDC(CurrentFan))

        PrevFan.Enabled = True
        If CurrentFan = frmWizard.FCCount Then NextFan.Enabled = False
        FanLabel.Text = "Current Fan: " & GetFanUsageString(CurrentFan) & " running at " & GetFanMaxDC(CurrentFan) & "%"
    End Sub

    Private Sub PrevFan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevFan.Click
        ' Turn off ALL fans, then only rev back up the fan that we want (if any)
        frmWizard.SetFansToMin()
        If CurrentFan > 0 Then CurrentFan = CurrentFan - 1
        ' When the count reaches 0, no fan is raised and all of them stay at minimum.
        If CurrentFan > 0 Then frmWizard.SetPWMDuty(CurrentFan - 1, GetFanMaxDC(CurrentFan))

        NextFan.Enabled = True
        If CurrentFan = 0 Then PrevFan.Enabled = False
        FanLabel.Text = "Current Fan: None"
        If CurrentFan > 0 Then FanLabel.Text = "Current Fan: " & GetFanUsageString(CurrentFan) & " running at " & GetFanMaxDC(CurrentFan) & "%"
    End Sub
    Private Function GetFanUsageString(ByVal index As Integer) As String
        If index = 0 Then
            Return "None"
        ElseIf index = 1 Then
            Return frmWizard.FC1Use.SelectedItem
        ElseIf index = 2 Then
            Return frmWizard.FC2Use.SelectedItem
        ElseIf index = 3 Then
            Return frmWizard.FC3Use.SelectedItem
        ElseIf index = 4 Then
            Return frmWizard.FC4Use.SelectedItem
        ElseIf index = 5 Then
            Return frmWizard.FC5Use.SelectedItem
        ElseIf index = 6 Then
            Return frmWizard.FC6Use.SelectedItem
        ElseIf index = 7 Then
            Return frmWizard.FC7Use.SelectedItem
        ElseIf index = 8 Then
            Return frmWizard.FC8Use.SelectedItem
        End If
        Return "None"
    End Function

    ''' <summary>
    ''' The text is converted to Single when returned. Index 0 returns 0, and an index above 8
    ''' reaches the end and returns the default 0.
    ''' </summary>
    Private Function GetFanMaxDC(ByVal index As Integer) As Single
        If index = 0 Then
            Return 0
        ElseIf index = 1 Then
            Return frmWizard.Fan1MaxDC.Text
        ElseIf index = 2 Then
            Return frmWizard.Fan2MaxDC.Text
        ElseIf index = 3 Then
            Return frmWizard.Fan3MaxDC.Text
        ElseIf index = 4 Then
            Return frmWizard.Fan4MaxDC.Text
        ElseIf index = 5 Then
            Return frmWizard.Fan5MaxDC.Text
        ElseIf index = 6 Then
            Return frmWizard.Fan6MaxDC.Text
        ElseIf index = 7 Then
            Return frmWizard.Fan7MaxDC.Text
        ElseIf index = 8 Then
            Return frmWizard.Fan8MaxDC.Text
        End If
    End Function

End Class
