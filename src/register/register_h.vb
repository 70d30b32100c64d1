Namespace register
''' <summary>
''' Harmonic window. newharm fills it from record i of the main window's harm, i being the number
''' in its title; an edit writes the record back with the reverse of that mapping.
''' </summary>
Public Class register_h

    Private Sub harm_changed(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged, NumericUpDown2.ValueChanged, NumericUpDown3.ValueChanged, NumericUpDown4.ValueChanged, NumericUpDown5.ValueChanged, NumericUpDown6.ValueChanged, NumericUpDown7.ValueChanged, NumericUpDown8.ValueChanged, NumericUpDown9.ValueChanged, CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        Dim m As register = Me.MdiParent
        Dim i, j, v As Integer
        If m.load_f Then Exit Sub
        i = Val(Me.Text) * 16
        For Each C As Object In GroupBox1.Controls
            If TypeName(C) = "NumericUpDown" Then
                j = Val(Mid(C.Name, 14, 1))
                v = C.Value
                Select Case j
                    Case 2, 3, 5, 6, 7, 8
                        ' Signed words, low byte first, e.g. -2 gives FE FF.
                        m.harm(i + (j - 1) * 2) = v And &HFF
                        m.harm(i + (j - 1) * 2 + 1) = (v >> 8) And &HFF
                    Case 1, 4
                        m.harm(i + (j - 1) * 2) = v And &HFF
                    Case 9
                        m.harm(i + 7) = v
                End Select
            End If
        Next
        ' Flag bit 1 is state, bit 3 audio; bit 2 marks the record modified.
        m.harm(i + 1) = (m.harm(i + 1) And &HF1) Or 4
        If CheckBox1.Checked Then m.harm(i + 1) = m.harm(i + 1) Or 2
        If CheckBox2.Checked Then m.harm(i + 1) = m.harm(i + 1) Or 8
        m.ser_ch = True
    End Sub

    Private Sub register_h_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim m As register = Me.MdiParent
        ' The in-use bit is cleared, so the slot is free for the next new harmonic.
        m.harm(Val(Me.Text) * 16 + 1) = m.harm(Val(Me.Text) * 16 + 1) And &HFE
        m.ser_ch = True
    End Sub
End Class

End Namespace
