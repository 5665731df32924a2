''' <summary>
''' Dialog holding one numeric distance offset that records in HasChanges whether its value moved.
''' OK closes and leaves the flag as it is, while Cancel clears it so callers reading HasChanges
''' after a cancel see False.
''' </summary>
Public Class DistanceOffset

    Private _HasChanges As Boolean
    Public Property HasChanges() As Boolean
        Get
            Return Me._HasChanges
        End Get
        Set(ByVal value As Boolean)
            Me._HasChanges = value
        End Set
    End Property

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me._HasChanges = False
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub nudDistanceOffset_ValueChanged(sender As System.Object, e As System.EventArgs) Handles nudDistanceOffset.ValueChanged
        _HasChanges = True
    End Sub

    Private Sub ClearItems()
        Me.nudDistanceOffset.Value = 0
        Me.lblDistanceOffsetUnits.Text = String.Empty
        ' Reset after zeroing the control, since setting its Value can raise ValueChanged, which
        ' would otherwise set the flag.
        _HasChanges = False
    End Sub


End Class
