' A settings dialog that shows a sensor's units, filter, error, target mode and current loop
' values in radio buttons and numeric boxes, and tracks which group of settings the user edits. On
' OK it writes the controls back into Model.S200_CurrentSettings. ClearItems resets the controls,
' the UpdateLiquidSenseSettings overloads fill them from model values, and ShowDialog displays the
' form; its Load handler then compares the units and target mode with the model and flags any
' difference. Every control change handler goes through one of four Note...Changes methods, which
' set a group flag plus the shared _HasChanges flag that enables OK and relabels Cancel. Setting a
' control in code fires the same handlers as a user edit, so loading values marks changes too,
' while HasChanges = False or ClearItems resets all flags.
Imports Liquid_Measurement_Sensor.Support
Imports Liquid_Measurement_Sensor.FilesSupport
''' <summary>
''' Implements ILiquidSenseSettings, so the dialog, its loaders, ConvertSettings and the group
''' change flags are reached through the interface.
''' </summary>
Public Class LiquidSenseSetting
    Implements ILiquidSenseSettings

    ''' <summary>
    ''' ConvertSettings writes these as the ConsecutiveErrors strings, and each reads back to its own
    ''' button.
    ''' </summary>
    Private Const NO_TURBULANCE As Integer = 3
    ''' <summary>
    ''' Reading back treats these as upper bounds: a stored count below 10 selects No turbulence,
    ''' below 100 Slight, below 255 Moderate, and anything else Very, so a count of 50 shows as
    ''' Slight.
    ''' </summary>
    Private Const SLIGHT_TURBULANCE As Integer = 10
    Private Const MODERATE_TURBULANCE As Integer = 100
    Private Const VERY_TURBULENT As Integer = 255

    ''' <summary>
    ''' Set by NoteChanges whenever any watched control changes, and cleared by ClearChanges;
    ''' OK_Button writes the model only while it is True.
    ''' </summary>
    Private _HasChanges As Boolean

    ''' <summary>
    ''' One flag per settings group, set by the matching Note...Changes method and by
    ''' ConvertSettings when it pins fixed values; only ClearChanges resets them.
    ''' </summary>
    Private _CurrentLoopSettingChanged As Boolean
    Private _LiquidSenseSettingsChanged As Boolean
    Private _MeasurementUnitsChanged As Boolean
    Private _TargetModeChanged As Boolean

#Region "Public Properties"

    ''' <summary>
    ''' Setting True runs NoteChanges and setting False runs ClearChanges, so the property also
    ''' drives the OK and Cancel buttons, and False resets the four group flags as well.
    ''' </summary>
    Public Property HasChanges() As Boolean Implements ILiquidSenseSettings.HasChanges
        Get
            Return _HasChanges
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                NoteChanges()
            Else
                ClearChanges()
            End If
        End Set
    End Property

    Public ReadOnly Property CurrentLoopSettingChanged() As Boolean Implements ILiquidSenseSettings.CurrentLoopSettingChanged
        Get
            Return _CurrentLoopSettingChanged
        End Get
    End Property
    Public ReadOnly Property LiquidSenseSettingsChanged() As Boolean Implements ILiquidSenseSettings.LiquidSenseSettingsChanged
        Get
            Return _LiquidSenseSettingsChanged
        End Get
    End Property
    Public ReadOnly Property MeasurementUnitsChanged() As Boolean Implements ILiquidSenseSettings.MeasurementUnitsChanged
        Get
            Return _MeasurementUnitsChanged
        End Get
    End Property
    Public ReadOnly Property TargetModeChanged() As Boolean Implements ILiquidSenseSettings.TargetModeChanged
        Get
            Return _TargetModeChanged
        End Get
    End Property
#End Region

#Region "Button Events"
    ' Event to OK and exit this form with changes
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' ClearChanges disables OK and NoteChanges enables it, so this normally holds; without
        ' changes the model is left exactly as it was.
        If _HasChanges Then
            ConvertSettings()
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ' Event to quit this form without changes
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' The model is untouched because ConvertSettings is not called; only _HasChanges is reset,
        ' and the group flags keep their values.
        _HasChanges = False

        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

#Region "Display form Events"
    ''' <summary>
    ''' Shadows Form.ShowDialog so the modal call can be made through ILiquidSenseSettings; the
    ''' result is the DialogResult set by the OK or Cancel handler.
    ''' </summary>
    Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult Implements ILiquidSenseSettings.ShowDialog
        Return MyBase.ShowDialog()
    End Function

    ''' <summary>
    ''' Unchecking each radio and resetting each box fires the change handlers, so flags are set
    ''' along the way; the final ClearChanges leaves the form with no pending changes and OK
    ''' disabled.
    ''' </summary>
    Public Sub ClearItems() Implements ILiquidSenseSettings.ClearItems
        rdoFeet.Checked = False
        rdoMeters.Checked = False
        nudDecimals.Value = nudDecimals.Minimum

        rdoEmpty4mA.Checked = False
        rdoEmpty20mA.Checked = False

        rdoSurfaceSmooth.Checked = False
        rdoSurfaceTurbulent.Checked = False

        rdoErrorsOff.Checked = False
        rdoErrorsOn.Checked = False

        rdoEmpty4mA.Checked = False
        rdoEmpty20mA.Checked = False

        rdoOpenTank.Checked = False
        rdoStillingTube.Checked = False
        rdoLightMistFog.Checked = False

        nudMeasSpan.Value = nudMeasSpan.Minimum
        ' The offset is reset to 0 rather than to its Minimum, which NumericUpDown accepts only
        ' while 0 lies within the box's range.
        nudInstOffset.Value = 0

        rdoError24mA.Checked = False
        rdoError3_5mA.Checked = False
        rdoErrorLessGreater.Checked = False

        nudUpdatePeriod.Value = nudUpdatePeriod.Minimum

        rdoNoTurbulance.Checked = False
        rdoSlightTurbulance.Checked = False
        rdoModerateTurbulance.Checked = False
        rdoVeryTurbulent.Checked = False

        ClearChanges()
    End Sub
#End Region

#Region "Note Changes"

    ''' <summary>
    ''' The caption is compared first, so repeated change events do not reassign the text and
    ''' tooltip each time.
    ''' </summary>
    Private Sub NoteChanges()
        _HasChanges = True
        If Cancel_Button.Text <> "Discard Changes" Then
            Cancel_Button.Text = "Discard Changes"
            ToolTip1.SetToolTip(Cancel_Button, "Discard any changes made and return to main screen.")
        End If
        OK_Button.Enabled = True
    End Sub

    ''' <summary>
    ''' Mirror of NoteChanges: it resets every flag, restores Cancel's caption and tooltip, and
    ''' disables OK so the dialog cannot write unchanged settings.
    ''' </summary>
    Private Sub ClearChanges()
        _CurrentLoopSettingChanged = False
        _LiquidSenseSettingsChanged = False
        _MeasurementUnitsChanged = False
        _TargetModeChanged = False
        _HasChanges = False

        If Cancel_Button.Text <> "Cancel" Then
            Cancel_Button.Text = "Cancel"
            ToolTip1.SetToolTip(Cancel_Button, "Return to main screen with no settings changes made.")
        End If
        OK_Button.Enabled = False
    End Sub

    ''' <summary>
    ''' Each Note...Changes helper sets one group flag and then calls NoteChanges, so every handler
    ''' path that raises a group flag also raises _HasChanges.
    ''' </summary>
    Private Sub NoteMeasurementUnitsChanges()
        _MeasurementUnitsChanged = True
        NoteChanges()
    End Sub
    Private Sub NoteCurrentLoopSettingChanges()
        _CurrentLoopSettingChanged = True
        NoteChanges()
    End Sub

    Private Sub NoteLiquidSenseSettingsChanges()
        _LiquidSenseSettingsChanged = True
        NoteChanges()
    End Sub
    Private Sub NoteTargetModeChanges()
        _TargetModeChanged = True
        NoteChanges()
    End Sub

#End Region

#Region "Measure Units Events"
    ''' <summary>
    ''' Switching units fires CheckedChanged on both radios, one unchecking and one checking; acting
    ''' only on the checked one converts the distances once per switch.
    ''' </summary>
    Private Sub rdoFeet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoFeet.CheckedChanged
        If rdoFeet.Checked Then
            ' Converting the span and offset changes their values and fires their ValueChanged
            ' handlers, so a unit switch also flags a current loop change.
            AdjustDistanceVals()
            AdjustUnitsLabels()
            NoteMeasurementUnitsChanges()
        End If
    End Sub
    Private Sub rdoMeters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoMeters.CheckedChanged
        If rdoMeters.Checked Then
            AdjustDistanceVals()
            AdjustUnitsLabels()
            NoteMeasurementUnitsChanges()
        End If
    End Sub
    ''' <summary>
    ''' Decimals belong to the units group and are saved as MeasureUnitsDecimals by ConvertSettings.
    ''' </summary>
    Private Sub nudDecimals_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudDecimals.ValueChanged
        NoteMeasurementUnitsChanges()
    End Sub
#End Region

#Region "Current Loop Settings Events"
    ''' <summary>
    ''' The Empty 4mA or Empty 20mA choice decides which range end ConvertSettings gives the larger
    ''' distance of span plus offset.
    ''' </summary>
    Private Sub rdoEmpty4mA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEmpty4mA.CheckedChanged
        NoteCurrentLoopSettingChanges()
    End Sub
    Private Sub rdoEmpty20mA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoEmpty20mA.CheckedChanged
        NoteCurrentLoopSettingChanges()
    End Sub
#End Region

#Region "Liquid Sense Setting Events"
    ''' <summary>
    ''' ConvertSettings writes the surface radios as FilterMode 1 or 2, and the error radios as
    ''' ErrorReporting 1 for off or 0 for on.
    ''' </summary>
    Private Sub rdoSurfaceSmooth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSurfaceSmooth.CheckedChanged
        NoteLiquidSenseSettingsChanges()
    End Sub
    Private Sub rdoSurfaceTurbulent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSurfaceTurbulent.CheckedChanged
        NoteLiquidSenseSettingsChanges()
    End Sub
    Private Sub rdoErrorsOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoErrorsOff.CheckedChanged
        NoteLiquidSenseSettingsChanges()
    End Sub
    Private Sub rdoErrorsOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoErrorsOn.CheckedChanged
        NoteLiquidSenseSettingsChanges()
    End Sub
#End Region

#Region "Target Mode Events"
    ''' <summary>
    ''' ConvertSettings writes TargetMode 5 for open tank, and 7 for both stilling tube and light
    ''' mist/fog.
    ''' </summary>
    Private Sub rdoOpenTank_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoOpenTank.CheckedChanged
        NoteTargetModeChanges()
    End Sub
    Private Sub rdoStillingTube_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoStillingTube.CheckedChanged
        NoteTargetModeChanges()
    End Sub
    Private Sub rdoLightMistFog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoLightMistFog.CheckedChanged
        NoteTargetModeChanges()
    End Sub
#End Region

#Region "Current Loop Settings Events"
    ''' <summary>
    ''' Span and offset become the Range_4mA and Range_20mA distances in ConvertSettings, so they
    ''' count as current loop changes.
    ''' </summary>
    Private Sub nudMeasSpan_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudMeasSpan.ValueChanged
        NoteCurrentLoopSettingChanges()
    End Sub
    Private Sub nudInstOffset_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudInstOffset.ValueChanged
        NoteCurrentLoopSettingChanges()
    End Sub
    ''' <summary>
    ''' These three radios are written as ErrorHandling 0, 1 and 240.
    ''' </summary>
    Private Sub rdoError24mA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoError24mA.CheckedChanged
        NoteCurrentLoopSettingChanges()
    End Sub
    Private Sub rdoError3_5mA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoError3_5mA.CheckedChanged
        NoteCurrentLoopSettingChanges()
    End Sub
    Private Sub rdoLessGreater_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoErrorLessGreater.CheckedChanged
        NoteCurrentLoopSettingChanges()
    End Sub
#End Region

#Region "Liquid Sense Setting Events"
    ''' <summary>
    ''' The update period is saved as RunningAverage, which is why it counts as a liquid sense
    ''' change rather than a current loop change.
    ''' </summary>
    Private Sub nudUpdatePeriod_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudUpdatePeriod.ValueChanged
        NoteLiquidSenseSettingsChanges()
    End Sub
    ''' <summary>
    ''' The turbulence radios are written as ConsecutiveErrors counts of 3, 10, 100 or 255.
    ''' </summary>
    Private Sub rdoNoTurbulance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoNoTurbulance.CheckedChanged
        NoteLiquidSenseSettingsChanges()
    End Sub
    Private Sub rdoSlightTurbulance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSlightTurbulance.CheckedChanged
        NoteLiquidSenseSettingsChanges()
    End Sub
    Private Sub rdoModerateTurbulance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoModerateTurbulance.CheckedChanged
        NoteLiquidSenseSettingsChanges()
    End Sub
    Private Sub rdoVeryTurbulent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoVeryTurbulent.CheckedChanged
        NoteLiquidSenseSettingsChanges()
    End Sub
#End Region

#Region "Help Button Events"
    ''' <summary>
    ''' Each help handler only builds a fixed text and shows it in a modal MsgBox; none reads or
    ''' changes any setting.
    ''' </summary>
    Private Sub btnInstOffset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstOffset.Click
        Dim HelpMsg As String

        HelpMsg = "Instrument Offset is the distance from the maximum level height (Full)" & vbCrLf
        HelpMsg += "to the TalmeRo sensor." & vbCrLf & vbCrLf

        HelpMsg += "Note: Instrument Offset is equal to zero if the the maximum level height" & vbCrLf
        HelpMsg += "            (Full) is at the same point as the mounted sensor." & vbCrLf & vbCrLf

        HelpMsg += "Important: The Laser Sensor IP rating is 65 and cannot be submerged" + vbCrLf
        HelpMsg += "                    in liquid." + vbCrLf


        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Instrument Offset Help")
    End Sub

    ''' <summary>
    ''' The three options described are the rdoError24mA, rdoError3_5mA and rdoErrorLessGreater
    ''' choices, stored as ErrorHandling 0, 1 and 240.
    ''' </summary>
    Private Sub btnErrorCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErrorCurrent.Click
        Dim HelpMsg As String

        HelpMsg = "The TalmeRo sensor has the ability for three current loop options to" & vbCrLf
        HelpMsg += "report errors encountered from the instrument and current loop out" & vbCrLf
        HelpMsg += "of bound conditions." & vbCrLf
        HelpMsg += "Instrument errors conditions include no measurement found or" & vbCrLf
        HelpMsg += "hardware failure errors in addition to out of bounds conditions." & vbCrLf
        HelpMsg += "in the current loop." & vbCrLf & vbCrLf

        HelpMsg += "Important: Out of bounds loop current error conditions will not be" & vbCrLf
        HelpMsg += "                    reported over the RS-232 data port." & vbCrLf & vbCrLf

        HelpMsg += "The three possibile settings for the loop current are:" & vbCrLf
        HelpMsg += "    • When in error condition, set the loop to 24mA." & vbCrLf
        HelpMsg += "    • When in error condition, set the loop to 3.5mA." & vbCrLf
        HelpMsg += "    • When the sensor encounters an error or is below the 4mA side of" & vbCrLf
        HelpMsg += "       the boundary, set the loop error current to 3.5mA and when" & vbCrLf
        HelpMsg += "       above the 20mA side of the boundary, set the loop error" & vbCrLf
        HelpMsg += "       current to 24mA." & vbCrLf

        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Error Current Value Help")
    End Sub

    ''' <summary>
    ''' The decimal places mentioned come from nudDecimals, which is saved as MeasureUnitsDecimals.
    ''' </summary>
    Private Sub btnMeasUnits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasUnits.Click
        Dim HelpMsg As String

        HelpMsg = "RS-232 output Measurement Units will setup the instrument " & vbCrLf
        HelpMsg += "measurement units for all measurement communications" & vbCrLf
        HelpMsg += "formats." & vbCrLf & vbCrLf

        HelpMsg += "For liquid level measurements, the available options are Feet or Meters." & vbCrLf & vbCrLf

        HelpMsg += "In addition to setting the measurement units, you can specify how" & vbCrLf
        HelpMsg += "many decimal places to display in the RS-232 data export and this" & vbCrLf
        HelpMsg += "setup tool's Sensor to Surface Distance and Liquid Level" & vbCrLf
        HelpMsg += "fields on the main window."

        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Measurement Units Help")
    End Sub

    ''' <summary>
    ''' The rule that 4mA equals span plus offset is what ConvertSettings writes to Range_4mA when
    ''' rdoEmpty4mA is checked.
    ''' </summary>
    Private Sub btnEmptyCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmptyCurrent.Click
        Dim HelpMsg As String

        HelpMsg = "Empty Current defines which current loop boundary is reported when" & vbCrLf
        HelpMsg += "the vessel is Empty." & vbCrLf & vbCrLf

        HelpMsg += "For Laser Sensors, this would be typically set to 4mA, which would set" & vbCrLf
        HelpMsg += "4mA to equal the Measuring Span distance + the Instrument Offset distance." & vbCrLf


        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Empty Current Help")
    End Sub

    ''' <summary>
    ''' On and off correspond to ErrorReporting 0 and 1.
    ''' </summary>
    Private Sub btnErrorReporting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErrorReporting.Click
        Dim HelpMsg As String

        HelpMsg = "Error Reporting will turn off and on the loop error current and RS-232" & vbCrLf
        HelpMsg += "error reporting." & vbCrLf & vbCrLf

        HelpMsg += "In most cases, keep this turned on so the PLC can detect error conditions." & vbCrLf


        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Error Reporting Help")
    End Sub

    ''' <summary>
    ''' Smooth and Turbulent correspond to FilterMode 1 and 2.
    ''' </summary>
    Private Sub btnLiquidSurface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLiquidSurface.Click
        Dim HelpMsg As String

        HelpMsg = "Liquid Surface defines which filtering algorithm method to use:" & vbCrLf
        HelpMsg += "     Smooth or Turbulent filtering." & vbCrLf & vbCrLf

        HelpMsg += "    • Smooth filtering can produce slightly more accurate repeatable level" & vbCrLf
        HelpMsg += "        reading with smooth liquid to slightly agitated surfaces." & vbCrLf & vbCrLf

        HelpMsg += "    • Turbulent filtering is used in surface conditions from smooth to very" & vbCrLf
        HelpMsg += "        agitated. This filter will be able to track the surface producing " & vbCrLf
        HelpMsg += "        repeatable levels measurements specifically in dynamic changing" & vbCrLf
        HelpMsg += "        surface levels." & vbCrLf


        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Liquid Surface Help")
    End Sub

    ''' <summary>
    ''' The turbulence radios choose how many consecutive errors are written: 3, 10, 100 or 255.
    ''' </summary>
    Private Sub btnConsecutiveErrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConsecutiveErrs.Click
        Dim HelpMsg As String

        HelpMsg = "Consecutive Errors Reporting is an added feature used to control when" & vbCrLf
        HelpMsg += "the instrument will send the error condition to the current loop and" & vbCrLf
        HelpMsg += "the RS-232 data port." & vbCrLf & vbCrLf

        HelpMsg += "This is to be used to reduce momentary errors caused by liquid surface" & vbCrLf
        HelpMsg += "condition and will report only errors that are real in nature." & vbCrLf

        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Consecutive Errors Type Help")
    End Sub

    ''' <summary>
    ''' The span is the distance between the two range ends, which the current loop overload
    ''' computes from Range_4mA and Range_20mA.
    ''' </summary>
    Private Sub btnMeasSpan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasSpan.Click
        Dim HelpMsg As String

        HelpMsg = "Measuring Span is the actual vertical distance from Empty to the" & vbCrLf
        HelpMsg += "maximum level height (Full) of the vessel." & vbCrLf

        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Measuring Span Help")
    End Sub

    ''' <summary>
    ''' Open tank and stilling tube are stored as TargetMode 5 and 7.
    ''' </summary>
    Private Sub btnSensingEnvironment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSensingEnvironment.Click
        Dim HelpMsg As String

        HelpMsg = "This is a unique feature in the TalmeRo sensor’s ability to detect and" & vbCrLf
        HelpMsg += "identify multiple targets (First and Last) if they occur." & vbCrLf & vbCrLf

        HelpMsg += "    • In open tank environments, First target is used. " & vbCrLf & vbCrLf

        HelpMsg += "    • For Stilling tube, Last target is used to minimize possible false" & vbCrLf
        HelpMsg += "        reflections from the Stilling tube sidewalls, increasing the " & vbCrLf
        HelpMsg += "        length of a given internal diameter of the Stilling tube." & vbCrLf
        HelpMsg += "        See the user’s manual for more information on setting up in a" & vbCrLf
        HelpMsg += "        Stilling tube." & vbCrLf


        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Sensing Environment Help")
    End Sub

    ''' <summary>
    ''' The period chosen here is saved as RunningAverage, while ConvertSettings pins
    ''' OutMeasurementRate to 1.
    ''' </summary>
    Private Sub btnMeasUpdatePeriod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeasUpdatePeriod.Click
        Dim HelpMsg As String

        HelpMsg = "Measurement Update Period is used to control how often the current" & vbCrLf
        HelpMsg += "loop is updated and the interval between measurements that are sent" & vbCrLf
        HelpMsg += "over the RS-232 communications." & vbCrLf
        HelpMsg += "Valid settings are from 1 second up to 30 seconds." & vbCrLf & vbCrLf

        HelpMsg += "In turbulent conditions, increasing this value to more than 1 will turn" & vbCrLf
        HelpMsg += "on the Running Average filtering and smooth out the output to the" & vbCrLf
        HelpMsg += "current loop and RS-232 data." & vbCrLf & vbCrLf

        HelpMsg += "Set this value to balance between an acceptable level to get stable" & vbCrLf
        HelpMsg += "readings and not compromise the control system due to the added" & vbCrLf
        HelpMsg += "delay between current loop conditioning and RS-232 measurement" & vbCrLf
        HelpMsg += "reporting." & vbCrLf & vbCrLf

        HelpMsg += "A good practice is to set this value to ½ what the PLC loop reading" & vbCrLf
        HelpMsg += "interval time is set to." & vbCrLf


        MsgBox(HelpMsg, MsgBoxStyle.OkOnly, "Measurement Update Period Help")
    End Sub
#End Region

#Region " Load  "
    ''' <summary>
    ''' Runs when ShowDialog shows the form, so controls set beforehand are already in place; the
    ''' labels follow the chosen unit, and mismatches with the model are flagged.
    ''' </summary>
    Private Sub LiquidSenseSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AdjustUnitsLabels()
        AdjustMeasureUnits()
        AdjustTargetMode()
    End Sub

#End Region


#Region "Adjust Values based on Measure Units"

    ''' <summary>
    ''' If neither unit radio is checked, the labels keep their current text.
    ''' </summary>
    Private Sub AdjustUnitsLabels()
        If rdoFeet.Checked Then
            lblMeasSpanUnits.Text = "Ft"
            txtInstOffsetUnits.Text = "Ft"
        ElseIf rdoMeters.Checked Then
            lblMeasSpanUnits.Text = "M"
            txtInstOffsetUnits.Text = "M"
        End If
    End Sub

    ''' <summary>
    ''' Runs right after a unit radio becomes checked, so the boxes still hold values in the
    ''' previous unit; each value is converted and written back. The result must fit the box's
    ''' Minimum and Maximum, or NumericUpDown rejects it with an exception. Because this converts
    ''' whatever the boxes hold, loading the units after the distances converts the loaded
    ''' distances.
    ''' </summary>
    Private Sub AdjustDistanceVals()
        If rdoFeet.Checked Then
            nudMeasSpan.Value = ConvertMetersToFeet(CSng(nudMeasSpan.Value))
            nudInstOffset.Value = ConvertMetersToFeet(CSng(nudInstOffset.Value))
        ElseIf rdoMeters.Checked Then
            nudMeasSpan.Value = ConvertFeetToMeters(CSng(nudMeasSpan.Value))
            nudInstOffset.Value = ConvertFeetToMeters(CSng(nudInstOffset.Value))
        End If
    End Sub
#End Region

#Region "Adjust Values based on S200_CurrentSettings"

    ''' <summary>
    ''' The model stores units as F or M. A numeric code or an unknown value was mapped to a radio
    ''' by the units overload, so it differs here and is flagged. For example, a stored 1 checks
    ''' rdoFeet, 1 is not F, and OK then rewrites it as F. A decimals count that was clamped into
    ''' nudDecimals' range is flagged the same way.
    ''' </summary>
    Private Sub AdjustMeasureUnits()
        If (rdoFeet.Checked AndAlso Not Model.S200_CurrentSettings.MeasureUnits = "F") OrElse _
            (rdoMeters.Checked AndAlso Not Model.S200_CurrentSettings.MeasureUnits = "M") Then
            NoteMeasurementUnitsChanges()
        End If
        If Not Model.S200_CurrentSettings.MeasureUnitsDecimals = Convert.ToInt32(nudDecimals.Value) Then
            NoteMeasurementUnitsChanges()
        End If
    End Sub

    ''' <summary>
    ''' Only codes 5 and 7 are compared; with a stored 7 and rdoLightMistFog checked, a change is
    ''' still flagged, because rdoStillingTube is not checked.
    ''' </summary>
    Private Sub AdjustTargetMode()

        Select Case Model.S200_CurrentSettings.TargetMode
            Case "5"
                If Not rdoOpenTank.Checked Then
                    NoteTargetModeChanges()
                End If
            Case "7"
                If Not rdoStillingTube.Checked Then
                    NoteTargetModeChanges()
                End If
            ' Any other stored code checks open tank, whose CheckedChanged flags a target mode
            ' change unless it was already checked; OK then writes 5.
            Case Else
                rdoOpenTank.Checked = True
        End Select

    End Sub
#End Region

    ''' <summary>
    ''' Fills the surface, update period, error reporting and turbulence controls from a
    ''' LiquidMeasurements object; codes outside the listed cases leave the related radios as they
    ''' were.
    ''' </summary>
    Public Sub UpdateLiquidSenseSettings(ByRef settings As Model.LiquidMeasurements) Implements ILiquidSenseSettings.UpdateLiquidSenseSettings
        Dim ErrMsg As String

        Try


            ' Both 0 and 1 show as smooth, and ConvertSettings writes smooth back as 1, so a
            ' stored 0 becomes 1 after OK.
            Select Case settings.FilterMode
                Case "0"
                    rdoSurfaceSmooth.Checked = True
                Case "1"
                    rdoSurfaceSmooth.Checked = True
                Case "2"
                    rdoSurfaceTurbulent.Checked = True
            End Select

            ' Val parses the leading number and gives 0 for text that has none, so a blank rate is
            ' raised to the box's Minimum.
            Dim secs As Decimal = Val(settings.OutMeasurementRate)

            If (secs < nudUpdatePeriod.Minimum) Then
                nudUpdatePeriod.Value = nudUpdatePeriod.Minimum
            ElseIf (secs > nudUpdatePeriod.Maximum) Then
                nudUpdatePeriod.Value = nudUpdatePeriod.Maximum
            Else
                nudUpdatePeriod.Value = secs
            End If

            ' The running average then sets the shown period, always replacing the value taken
            ' from the rate. Above 1 it is shown and OutMeasurementRate on the passed object is
            ' set to 1; below 1 it becomes 1. For example, RunningAverage 5 shows 5 and sets the
            ' rate to 1, while 0 or blank shows 1, each clamped again to the box's range.
            secs = Val(settings.RunningAverage)

            If (secs > 1) Then
                settings.OutMeasurementRate = "1"
            ElseIf (secs < 1) Then
                secs = 1
            End If

            If (secs < nudUpdatePeriod.Minimum) Then
                nudUpdatePeriod.Value = nudUpdatePeriod.Minimum
            ElseIf (secs > nudUpdatePeriod.Maximum) Then
                nudUpdatePeriod.Value = nudUpdatePeriod.Maximum
            Else
                nudUpdatePeriod.Value = secs
            End If

            ' 0 means errors on; 1 and 1024 both mean off, and ConvertSettings writes off back as
            ' 1.
            Select Case settings.ErrorReporting
                Case "0"
                    rdoErrorsOn.Checked = True
                Case "1"
                    rdoErrorsOff.Checked = True
                Case "1024"
                    rdoErrorsOff.Checked = True
            End Select

            ' Val returns a Double that is converted to Integer before the comparisons; for
            ' example, 50 selects Slight and 0 or blank selects No turbulence.
            Dim ConsErrs As Integer = Val(settings.ConsecutiveErrors)
            If ConsErrs < SLIGHT_TURBULANCE Then
                rdoNoTurbulance.Checked = True
            ElseIf (ConsErrs < MODERATE_TURBULANCE) Then
                rdoSlightTurbulance.Checked = True
            ElseIf (ConsErrs < VERY_TURBULENT) Then
                rdoModerateTurbulance.Checked = True
            Else
                rdoVeryTurbulent.Checked = True

            End If
        Catch ex As Exception
            ' Any exception is logged and shown but not rethrown, so controls set before the
            ' failure keep their new values.
            ErrMsg = String.Format("UpdateLiquidSenseSettings(): '{0}'", ex.Message)
            LogInfo(ErrMsg)
            MsgBox(ErrMsg, MsgBoxStyle.OkOnly, "UpdateLiquidSenseSettings()")
        End Try
    End Sub


    ''' <summary>
    ''' Units accept letter or numeric codes: M or 0 for meters, F or 1 for feet, and anything else
    ''' falls back to feet. Checking a unit radio converts the span and offset boxes, so calling
    ''' this after the current loop overload converts the distances that overload loaded.
    ''' </summary>
    Public Sub UpdateLiquidSenseSettings(ByVal units As String, ByVal decimals As Integer) Implements ILiquidSenseSettings.UpdateLiquidSenseSettings
        Select Case units
            Case Is = "M", "0"
                rdoMeters.Checked = True
            Case Is = "F", "1"
                rdoFeet.Checked = True
            Case Else
                rdoFeet.Checked = True
        End Select

        ' Decimals outside the box's range are clamped to its nearer limit instead of being
        ' rejected.
        If decimals < nudDecimals.Minimum Then
            nudDecimals.Value = nudDecimals.Minimum
        ElseIf decimals > nudDecimals.Maximum Then
            ' Don't allow value for decimals to exceed the maximum.
            nudDecimals.Value = nudDecimals.Maximum
        Else
            nudDecimals.Value = decimals
        End If

    End Sub

    ''' <summary>
    ''' Target mode is set only when the model's MeasureMode is 4; otherwise the target radios stay
    ''' as they are. The integer is compared as text: 7 selects stilling tube, every other value
    ''' selects open tank, and light mist/fog is never selected here.
    ''' </summary>
    Public Sub UpdateLiquidSenseSettings(ByVal mode As Integer) Implements ILiquidSenseSettings.UpdateLiquidSenseSettings
        If Model.S200_CurrentSettings.MeasureMode = "4" Then ' Level Detection
            Select Case mode.ToString()
                Case Is = "5"
                    rdoOpenTank.Checked = True
                Case Is = "7"
                    rdoStillingTube.Checked = True
                Case Else
                    rdoOpenTank.Checked = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The larger range end is taken as the empty distance. For example, Range_4mA 12 and
    ''' Range_20mA 2 give Empty 4mA, span 10 and offset 2, which ConvertSettings turns back into 12
    ''' and 2. Equal ends take the 20mA branch with a span of 0. The results must fit the boxes'
    ''' ranges, since NumericUpDown throws on values outside them.
    ''' </summary>
    Public Sub UpdateLiquidSenseSettings(ByRef settings As Model.CurrentLoop) Implements ILiquidSenseSettings.UpdateLiquidSenseSettings

        Dim Range4mA As Single
        Dim Range20mA As Single

        Range4mA = Val(settings.Range_4mA)
        Range20mA = Val(settings.Range_20mA)
        If Range4mA > Range20mA Then
            rdoEmpty4mA.Checked = True
            nudMeasSpan.Value = (Range4mA - Range20mA)
            nudInstOffset.Value = Range20mA
        Else
            rdoEmpty20mA.Checked = True
            nudMeasSpan.Value = (Range20mA - Range4mA)
            nudInstOffset.Value = Range4mA
        End If

        ' 0 selects 24mA and 1 selects 3.5mA; 240 and any other code select the combined option,
        ' which is written back as 240.
        Select Case settings.ErrorHandling
            Case "0"
                rdoError24mA.Checked = True
            Case "1"
                rdoError3_5mA.Checked = True
            Case "240"
                rdoErrorLessGreater.Checked = True
            Case Else
                rdoErrorLessGreater.Checked = True
        End Select


    End Sub

    ''' <summary>
    ''' Copies each control group into Model.S200_CurrentSettings. Where no radio in a group is
    ''' checked, a default is written, except for error reporting, which then keeps the model's
    ''' value.
    ''' </summary>
    Public Sub ConvertSettings() Implements ILiquidSenseSettings.ConvertSettings
        Dim OffsetValue As Single
        Dim MsrSpanValue As Single

        If rdoSurfaceSmooth.Checked Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.FilterMode = "1"
        ElseIf rdoSurfaceTurbulent.Checked Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.FilterMode = "2"
        Else  ' Default is smooth
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.FilterMode = "1"
        End If

        ' Rate, noise, loop update period and measurement count are pinned to fixed values. Each
        ' one that differed sets _LiquidSenseSettingsChanged directly, without NoteChanges, so
        ' that flag can rise even when the user changed nothing in the group.
        If Model.S200_CurrentSettings.LiquidMeasurementsSetting.OutMeasurementRate <> "1" Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.OutMeasurementRate = "1"
            _LiquidSenseSettingsChanged = True
        End If

        If Model.S200_CurrentSettings.LiquidMeasurementsSetting.NoiseVal <> "0" Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.NoiseVal = "0"
            _LiquidSenseSettingsChanged = True
        End If

        ' The update period box is saved as RunningAverage, matching the load side, which reads
        ' the shown period back from it.
        Model.S200_CurrentSettings.LiquidMeasurementsSetting.RunningAverage = nudUpdatePeriod.Value.ToString

        If rdoErrorsOff.Checked Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.ErrorReporting = "1"
        ElseIf rdoErrorsOn.Checked Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.ErrorReporting = "0"
        End If
        ' If no turbulence radio is checked, 10 is written, which reads back as Slight.
        If rdoNoTurbulance.Checked Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.ConsecutiveErrors = NO_TURBULANCE.ToString
        ElseIf rdoSlightTurbulance.Checked Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.ConsecutiveErrors = SLIGHT_TURBULANCE.ToString
        ElseIf rdoModerateTurbulance.Checked Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.ConsecutiveErrors = MODERATE_TURBULANCE.ToString
        ElseIf rdoVeryTurbulent.Checked Then
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.ConsecutiveErrors = VERY_TURBULENT.ToString
        Else
            Model.S200_CurrentSettings.LiquidMeasurementsSetting.ConsecutiveErrors = SLIGHT_TURBULANCE.ToString
        End If

        If rdoFeet.Checked Then
            Model.S200_CurrentSettings.MeasureUnits = "F"
        ElseIf rdoMeters.Checked Then
            Model.S200_CurrentSettings.MeasureUnits = "M"
        Else
            Model.S200_CurrentSettings.MeasureUnits = "F"
        End If
        Model.S200_CurrentSettings.MeasureUnitsDecimals = CInt(nudDecimals.Value)


        ' Light mist/fog shares code 7 with stilling tube, so it reloads as stilling tube.
        If rdoOpenTank.Checked Then
            Model.S200_CurrentSettings.TargetMode = "5"
        ElseIf rdoStillingTube.Checked Then
            Model.S200_CurrentSettings.TargetMode = "7"
        ElseIf rdoLightMistFog.Checked Then
            Model.S200_CurrentSettings.TargetMode = "7"
        Else
            Model.S200_CurrentSettings.TargetMode = "5"

        End If

        ' With span 10, offset 2 and Empty 4mA checked, Range_4mA becomes 12 and Range_20mA 2;
        ' with Empty 20mA checked, or neither, the ends swap to 2 and 12.
        MsrSpanValue = Val(nudMeasSpan.Value)
        OffsetValue = Val(nudInstOffset.Value)
        If rdoEmpty4mA.Checked Then
            Model.S200_CurrentSettings.CurrentLoopSetting.Range_4mA = (MsrSpanValue + OffsetValue).ToString
            Model.S200_CurrentSettings.CurrentLoopSetting.Range_20mA = OffsetValue.ToString
        ElseIf rdoEmpty20mA.Checked Then
            Model.S200_CurrentSettings.CurrentLoopSetting.Range_4mA = OffsetValue.ToString
            Model.S200_CurrentSettings.CurrentLoopSetting.Range_20mA = (MsrSpanValue + OffsetValue).ToString
        Else
            Model.S200_CurrentSettings.CurrentLoopSetting.Range_4mA = OffsetValue.ToString
            Model.S200_CurrentSettings.CurrentLoopSetting.Range_20mA = (MsrSpanValue + OffsetValue).ToString
        End If

        ' The comparison is numeric, so a stored 0.0 counts as 0 and is neither rewritten nor
        ' flagged.
        If Not (Val(Model.S200_CurrentSettings.CurrentLoopSetting.UpdatePeriod) = 0) Then
            Model.S200_CurrentSettings.CurrentLoopSetting.UpdatePeriod = "0"
            _LiquidSenseSettingsChanged = True
        End If
        If rdoError24mA.Checked Then
            Model.S200_CurrentSettings.CurrentLoopSetting.ErrorHandling = "0"
        ElseIf rdoError3_5mA.Checked Then
            Model.S200_CurrentSettings.CurrentLoopSetting.ErrorHandling = "1"
        ElseIf rdoErrorLessGreater.Checked Then
            Model.S200_CurrentSettings.CurrentLoopSetting.ErrorHandling = "240"
        Else
            Model.S200_CurrentSettings.CurrentLoopSetting.ErrorHandling = "240"
        End If

        If Not Model.S200_CurrentSettings.CurrentLoopSetting.NumMeasurements = "1" Then
            Model.S200_CurrentSettings.CurrentLoopSetting.NumMeasurements = "1"
            _LiquidSenseSettingsChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Enter is turned into a Tab key press so it moves focus to the next control, and marking it
    ''' handled stops the Enter from being processed further.
    ''' </summary>
    Private Sub LiquidSenseSetting_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            System.Windows.Forms.SendKeys.Send("{TAB}")
            e.Handled = True
        End If
    End Sub

End Class
