''' <summary>
''' The Setup Settings dialog as the main form uses it. LiquidSenseSetting implements it.
''' </summary>
Public Interface ILiquidSenseSettings
    Property HasChanges() As Boolean
    ReadOnly Property CurrentLoopSettingChanged() As Boolean
    ReadOnly Property LiquidSenseSettingsChanged() As Boolean
    ReadOnly Property MeasurementUnitsChanged() As Boolean
    ReadOnly Property TargetModeChanged() As Boolean

    Function ShowDialog() As DialogResult
    Sub ClearItems()
    Sub UpdateLiquidSenseSettings(ByRef settings As Model.LiquidMeasurements)
    Sub UpdateLiquidSenseSettings(ByVal units As String, ByVal decimals As Integer)
    Sub UpdateLiquidSenseSettings(ByVal mode As Integer)
    Sub UpdateLiquidSenseSettings(ByRef settings As Model.CurrentLoop)
    Sub ConvertSettings()
End Interface
