' Dialog that lists the values of BaudRates in a combo box, starts it on the current instrument
' baud rate, and reports through HasChanges whether a different rate was chosen when closed with
' OK.
Option Strict On
Option Explicit On

Public Class InstrumentBaudRate

  Private _HasChanges As Boolean

  Public Property HasChanges() As Boolean
    Get
      Return _HasChanges
    End Get
    Set(ByVal value As Boolean)
      _HasChanges = value
    End Set
  End Property

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

    ' Picking another rate and then returning to the current one still counts as no change.
    If cboBaudRate.Text = S200_CurrentSettings.BaudRate Then
      _HasChanges = False
    End If

    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()

  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

    ' Cancel always clears the flag, so callers can rely on HasChanges alone.
    _HasChanges = False
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()

  End Sub

  Private Sub cboBaudRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBaudRate.SelectedIndexChanged

    _HasChanges = True

  End Sub

  Private Sub InstrumentBaudRate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    ' Cleared first so loading the form again does not duplicate entries.
    cboBaudRate.Items.Clear()
    For Each i As Integer In BaudRates
      cboBaudRate.Items.Add(i.ToString)
    Next

    cboBaudRate.Text = S200_CurrentSettings.BaudRate

  End Sub

  Private Sub ClearItems()
    _HasChanges = False
  End Sub

End Class
