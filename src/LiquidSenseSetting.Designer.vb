<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LiquidSenseSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LiquidSenseSetting))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.btnMeasUnits = New System.Windows.Forms.Button
        Me.btnErrorReporting = New System.Windows.Forms.Button
        Me.btnEmptyCurrent = New System.Windows.Forms.Button
        Me.btnErrorCurrent = New System.Windows.Forms.Button
        Me.btnInstOffset = New System.Windows.Forms.Button
        Me.btnConsecutiveErrs = New System.Windows.Forms.Button
        Me.btnLiquidSurface = New System.Windows.Forms.Button
        Me.btnMeasSpan = New System.Windows.Forms.Button
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.nudDecimals = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.rdoMeters = New System.Windows.Forms.RadioButton
        Me.rdoFeet = New System.Windows.Forms.RadioButton
        Me.nudMeasSpan = New System.Windows.Forms.NumericUpDown
        Me.nudInstOffset = New System.Windows.Forms.NumericUpDown
        Me.nudUpdatePeriod = New System.Windows.Forms.NumericUpDown
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.rdoVeryTurbulent = New System.Windows.Forms.RadioButton
        Me.rdoModerateTurbulance = New System.Windows.Forms.RadioButton
        Me.Label18 = New System.Windows.Forms.Label
        Me.rdoNoTurbulance = New System.Windows.Forms.RadioButton
        Me.rdoSlightTurbulance = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.rdoErrorsOff = New System.Windows.Forms.RadioButton
        Me.rdoErrorsOn = New System.Windows.Forms.RadioButton
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.btnSensingEnvironment = New System.Windows.Forms.Button
        Me.Label20 = New System.Windows.Forms.Label
        Me.rdoLightMistFog = New System.Windows.Forms.RadioButton
        Me.rdoOpenTank = New System.Windows.Forms.RadioButton
        Me.rdoStillingTube = New System.Windows.Forms.RadioButton
        Me.btnMeasUpdatePeriod = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblMeasSpanUnits = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtInstOffsetUnits = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.rdoSurfaceTurbulent = New System.Windows.Forms.RadioButton
        Me.rdoSurfaceSmooth = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.rdoErrorLessGreater = New System.Windows.Forms.RadioButton
        Me.rdoError3_5mA = New System.Windows.Forms.RadioButton
        Me.rdoError24mA = New System.Windows.Forms.RadioButton
        Me.Group10 = New System.Windows.Forms.GroupBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.rdoEmpty20mA = New System.Windows.Forms.RadioButton
        Me.rdoEmpty4mA = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        CType(Me.nudDecimals, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMeasSpan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudInstOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudUpdatePeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Group10.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 46.64537!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 53.35463!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(173, 608)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(269, 45)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Enabled = False
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK_Button.Location = New System.Drawing.Point(3, 5)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(119, 34)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Save Changes"
        Me.ToolTip1.SetToolTip(Me.OK_Button, "Send any changes made to TalmeRo instrument and return to main screen.")
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.Location = New System.Drawing.Point(128, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(138, 34)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Discard Changes"
        '
        'btnMeasUnits
        '
        Me.btnMeasUnits.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMeasUnits.FlatAppearance.BorderSize = 0
        Me.btnMeasUnits.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMeasUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMeasUnits.ForeColor = System.Drawing.Color.Red
        Me.btnMeasUnits.Image = CType(resources.GetObject("btnMeasUnits.Image"), System.Drawing.Image)
        Me.btnMeasUnits.Location = New System.Drawing.Point(101, 73)
        Me.btnMeasUnits.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMeasUnits.Name = "btnMeasUnits"
        Me.btnMeasUnits.Size = New System.Drawing.Size(18, 19)
        Me.btnMeasUnits.TabIndex = 0
        Me.btnMeasUnits.TabStop = False
        Me.btnMeasUnits.UseVisualStyleBackColor = True
        '
        'btnErrorReporting
        '
        Me.btnErrorReporting.FlatAppearance.BorderSize = 0
        Me.btnErrorReporting.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnErrorReporting.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnErrorReporting.ForeColor = System.Drawing.Color.Red
        Me.btnErrorReporting.Image = CType(resources.GetObject("btnErrorReporting.Image"), System.Drawing.Image)
        Me.btnErrorReporting.Location = New System.Drawing.Point(92, 33)
        Me.btnErrorReporting.Margin = New System.Windows.Forms.Padding(0)
        Me.btnErrorReporting.Name = "btnErrorReporting"
        Me.btnErrorReporting.Size = New System.Drawing.Size(18, 19)
        Me.btnErrorReporting.TabIndex = 4
        Me.btnErrorReporting.TabStop = False
        Me.btnErrorReporting.UseVisualStyleBackColor = True
        '
        'btnEmptyCurrent
        '
        Me.btnEmptyCurrent.FlatAppearance.BorderSize = 0
        Me.btnEmptyCurrent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEmptyCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEmptyCurrent.ForeColor = System.Drawing.Color.Red
        Me.btnEmptyCurrent.Image = CType(resources.GetObject("btnEmptyCurrent.Image"), System.Drawing.Image)
        Me.btnEmptyCurrent.Location = New System.Drawing.Point(101, 30)
        Me.btnEmptyCurrent.Margin = New System.Windows.Forms.Padding(0)
        Me.btnEmptyCurrent.Name = "btnEmptyCurrent"
        Me.btnEmptyCurrent.Size = New System.Drawing.Size(18, 19)
        Me.btnEmptyCurrent.TabIndex = 2
        Me.btnEmptyCurrent.TabStop = False
        Me.btnEmptyCurrent.UseVisualStyleBackColor = True
        '
        'btnErrorCurrent
        '
        Me.btnErrorCurrent.FlatAppearance.BorderSize = 0
        Me.btnErrorCurrent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnErrorCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnErrorCurrent.ForeColor = System.Drawing.Color.Red
        Me.btnErrorCurrent.Image = CType(resources.GetObject("btnErrorCurrent.Image"), System.Drawing.Image)
        Me.btnErrorCurrent.Location = New System.Drawing.Point(126, 27)
        Me.btnErrorCurrent.Margin = New System.Windows.Forms.Padding(0)
        Me.btnErrorCurrent.Name = "btnErrorCurrent"
        Me.btnErrorCurrent.Size = New System.Drawing.Size(18, 19)
        Me.btnErrorCurrent.TabIndex = 2
        Me.btnErrorCurrent.TabStop = False
        Me.btnErrorCurrent.UseVisualStyleBackColor = True
        '
        'btnInstOffset
        '
        Me.btnInstOffset.FlatAppearance.BorderSize = 0
        Me.btnInstOffset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInstOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstOffset.ForeColor = System.Drawing.Color.Red
        Me.btnInstOffset.Image = CType(resources.GetObject("btnInstOffset.Image"), System.Drawing.Image)
        Me.btnInstOffset.Location = New System.Drawing.Point(200, 31)
        Me.btnInstOffset.Margin = New System.Windows.Forms.Padding(0)
        Me.btnInstOffset.Name = "btnInstOffset"
        Me.btnInstOffset.Size = New System.Drawing.Size(18, 19)
        Me.btnInstOffset.TabIndex = 2
        Me.btnInstOffset.TabStop = False
        Me.btnInstOffset.UseVisualStyleBackColor = True
        '
        'btnConsecutiveErrs
        '
        Me.btnConsecutiveErrs.FlatAppearance.BorderSize = 0
        Me.btnConsecutiveErrs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConsecutiveErrs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConsecutiveErrs.ForeColor = System.Drawing.Color.Red
        Me.btnConsecutiveErrs.Image = CType(resources.GetObject("btnConsecutiveErrs.Image"), System.Drawing.Image)
        Me.btnConsecutiveErrs.Location = New System.Drawing.Point(145, 21)
        Me.btnConsecutiveErrs.Margin = New System.Windows.Forms.Padding(0)
        Me.btnConsecutiveErrs.Name = "btnConsecutiveErrs"
        Me.btnConsecutiveErrs.Size = New System.Drawing.Size(18, 19)
        Me.btnConsecutiveErrs.TabIndex = 9
        Me.btnConsecutiveErrs.TabStop = False
        Me.btnConsecutiveErrs.UseVisualStyleBackColor = True
        '
        'btnLiquidSurface
        '
        Me.btnLiquidSurface.FlatAppearance.BorderSize = 0
        Me.btnLiquidSurface.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLiquidSurface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLiquidSurface.ForeColor = System.Drawing.Color.Red
        Me.btnLiquidSurface.Image = CType(resources.GetObject("btnLiquidSurface.Image"), System.Drawing.Image)
        Me.btnLiquidSurface.Location = New System.Drawing.Point(101, 31)
        Me.btnLiquidSurface.Margin = New System.Windows.Forms.Padding(0)
        Me.btnLiquidSurface.Name = "btnLiquidSurface"
        Me.btnLiquidSurface.Size = New System.Drawing.Size(18, 19)
        Me.btnLiquidSurface.TabIndex = 2
        Me.btnLiquidSurface.TabStop = False
        Me.btnLiquidSurface.UseVisualStyleBackColor = True
        '
        'btnMeasSpan
        '
        Me.btnMeasSpan.FlatAppearance.BorderSize = 0
        Me.btnMeasSpan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMeasSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMeasSpan.ForeColor = System.Drawing.Color.Red
        Me.btnMeasSpan.Image = CType(resources.GetObject("btnMeasSpan.Image"), System.Drawing.Image)
        Me.btnMeasSpan.Location = New System.Drawing.Point(83, 30)
        Me.btnMeasSpan.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMeasSpan.Name = "btnMeasSpan"
        Me.btnMeasSpan.Size = New System.Drawing.Size(18, 19)
        Me.btnMeasSpan.TabIndex = 7
        Me.btnMeasSpan.TabStop = False
        Me.btnMeasSpan.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label3)
        Me.GroupBox10.Controls.Add(Me.Label6)
        Me.GroupBox10.Controls.Add(Me.Label17)
        Me.GroupBox10.Controls.Add(Me.nudDecimals)
        Me.GroupBox10.Controls.Add(Me.btnMeasUnits)
        Me.GroupBox10.Controls.Add(Me.Label1)
        Me.GroupBox10.Controls.Add(Me.rdoMeters)
        Me.GroupBox10.Controls.Add(Me.rdoFeet)
        Me.GroupBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.GroupBox10.Location = New System.Drawing.Point(15, 22)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(146, 123)
        Me.GroupBox10.TabIndex = 0
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = " Measurement              Units "
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(89, 97)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 16)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "$MU"
        Me.Label3.Visible = False
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(48, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 18)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "2."
        Me.Label6.Visible = False
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(76, 50)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(22, 18)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "1."
        Me.Label17.Visible = False
        '
        'nudDecimals
        '
        Me.nudDecimals.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.nudDecimals.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudDecimals.Location = New System.Drawing.Point(11, 91)
        Me.nudDecimals.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.nudDecimals.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.nudDecimals.Name = "nudDecimals"
        Me.nudDecimals.Size = New System.Drawing.Size(31, 22)
        Me.nudDecimals.TabIndex = 4
        Me.nudDecimals.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudDecimals.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(7, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Decimals"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rdoMeters
        '
        Me.rdoMeters.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoMeters.AutoSize = True
        Me.rdoMeters.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoMeters.ForeColor = System.Drawing.Color.Black
        Me.rdoMeters.Location = New System.Drawing.Point(10, 51)
        Me.rdoMeters.Name = "rdoMeters"
        Me.rdoMeters.Size = New System.Drawing.Size(67, 20)
        Me.rdoMeters.TabIndex = 1
        Me.rdoMeters.Text = "Meters"
        Me.rdoMeters.UseVisualStyleBackColor = True
        '
        'rdoFeet
        '
        Me.rdoFeet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdoFeet.AutoSize = True
        Me.rdoFeet.Checked = True
        Me.rdoFeet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoFeet.ForeColor = System.Drawing.Color.Black
        Me.rdoFeet.Location = New System.Drawing.Point(10, 31)
        Me.rdoFeet.Name = "rdoFeet"
        Me.rdoFeet.Size = New System.Drawing.Size(53, 20)
        Me.rdoFeet.TabIndex = 0
        Me.rdoFeet.TabStop = True
        Me.rdoFeet.Text = "Feet"
        Me.rdoFeet.UseVisualStyleBackColor = True
        '
        'nudMeasSpan
        '
        Me.nudMeasSpan.DecimalPlaces = 2
        Me.nudMeasSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudMeasSpan.Increment = New Decimal(New Integer() {2, 0, 0, 65536})
        Me.nudMeasSpan.Location = New System.Drawing.Point(11, 51)
        Me.nudMeasSpan.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudMeasSpan.Name = "nudMeasSpan"
        Me.nudMeasSpan.Size = New System.Drawing.Size(68, 22)
        Me.nudMeasSpan.TabIndex = 1
        Me.nudMeasSpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudMeasSpan.Value = New Decimal(New Integer() {255, 0, 0, 65536})
        '
        'nudInstOffset
        '
        Me.nudInstOffset.DecimalPlaces = 2
        Me.nudInstOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudInstOffset.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.nudInstOffset.Location = New System.Drawing.Point(128, 51)
        Me.nudInstOffset.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.nudInstOffset.Name = "nudInstOffset"
        Me.nudInstOffset.Size = New System.Drawing.Size(68, 22)
        Me.nudInstOffset.TabIndex = 6
        Me.nudInstOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudInstOffset.Value = New Decimal(New Integer() {15, 0, 0, 65536})
        '
        'nudUpdatePeriod
        '
        Me.nudUpdatePeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudUpdatePeriod.Location = New System.Drawing.Point(16, 40)
        Me.nudUpdatePeriod.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nudUpdatePeriod.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudUpdatePeriod.Name = "nudUpdatePeriod"
        Me.nudUpdatePeriod.Size = New System.Drawing.Size(68, 22)
        Me.nudUpdatePeriod.TabIndex = 7
        Me.nudUpdatePeriod.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudUpdatePeriod.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(15, 322)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(390, 125)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = " Error Settings "
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.rdoVeryTurbulent)
        Me.GroupBox6.Controls.Add(Me.btnConsecutiveErrs)
        Me.GroupBox6.Controls.Add(Me.rdoModerateTurbulance)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.rdoNoTurbulance)
        Me.GroupBox6.Controls.Add(Me.rdoSlightTurbulance)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.ForeColor = System.Drawing.Color.Black
        Me.GroupBox6.Location = New System.Drawing.Point(157, 17)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(209, 102)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = " Consecutive Errors Reporting"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(161, 74)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(36, 16)
        Me.Label24.TabIndex = 38
        Me.Label24.Text = "$CE"
        Me.Label24.Visible = False
        '
        'rdoVeryTurbulent
        '
        Me.rdoVeryTurbulent.AutoSize = True
        Me.rdoVeryTurbulent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoVeryTurbulent.ForeColor = System.Drawing.Color.Black
        Me.rdoVeryTurbulent.Location = New System.Drawing.Point(14, 79)
        Me.rdoVeryTurbulent.Name = "rdoVeryTurbulent"
        Me.rdoVeryTurbulent.Size = New System.Drawing.Size(113, 20)
        Me.rdoVeryTurbulent.TabIndex = 3
        Me.rdoVeryTurbulent.Tag = "CE,25"
        Me.rdoVeryTurbulent.Text = "Very Turbulent"
        Me.rdoVeryTurbulent.UseVisualStyleBackColor = True
        '
        'rdoModerateTurbulance
        '
        Me.rdoModerateTurbulance.AutoSize = True
        Me.rdoModerateTurbulance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoModerateTurbulance.ForeColor = System.Drawing.Color.Black
        Me.rdoModerateTurbulance.Location = New System.Drawing.Point(14, 59)
        Me.rdoModerateTurbulance.Name = "rdoModerateTurbulance"
        Me.rdoModerateTurbulance.Size = New System.Drawing.Size(155, 20)
        Me.rdoModerateTurbulance.TabIndex = 2
        Me.rdoModerateTurbulance.Tag = "CE,15"
        Me.rdoModerateTurbulance.Text = "Moderate Turbulance"
        Me.rdoModerateTurbulance.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(164, 43)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(30, 18)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "10."
        Me.Label18.Visible = False
        '
        'rdoNoTurbulance
        '
        Me.rdoNoTurbulance.AutoSize = True
        Me.rdoNoTurbulance.Checked = True
        Me.rdoNoTurbulance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoNoTurbulance.ForeColor = System.Drawing.Color.Black
        Me.rdoNoTurbulance.Location = New System.Drawing.Point(14, 19)
        Me.rdoNoTurbulance.Name = "rdoNoTurbulance"
        Me.rdoNoTurbulance.Size = New System.Drawing.Size(115, 20)
        Me.rdoNoTurbulance.TabIndex = 0
        Me.rdoNoTurbulance.TabStop = True
        Me.rdoNoTurbulance.Tag = "CE,3"
        Me.rdoNoTurbulance.Text = "No Turbulance"
        Me.rdoNoTurbulance.UseVisualStyleBackColor = True
        '
        'rdoSlightTurbulance
        '
        Me.rdoSlightTurbulance.AutoSize = True
        Me.rdoSlightTurbulance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoSlightTurbulance.ForeColor = System.Drawing.Color.Black
        Me.rdoSlightTurbulance.Location = New System.Drawing.Point(14, 39)
        Me.rdoSlightTurbulance.Name = "rdoSlightTurbulance"
        Me.rdoSlightTurbulance.Size = New System.Drawing.Size(130, 20)
        Me.rdoSlightTurbulance.TabIndex = 1
        Me.rdoSlightTurbulance.Tag = "CE,5"
        Me.rdoSlightTurbulance.Text = "Slight Turbulance"
        Me.rdoSlightTurbulance.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.rdoErrorsOff)
        Me.GroupBox5.Controls.Add(Me.rdoErrorsOn)
        Me.GroupBox5.Controls.Add(Me.btnErrorReporting)
        Me.GroupBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.ForeColor = System.Drawing.Color.Black
        Me.GroupBox5.Location = New System.Drawing.Point(9, 19)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(126, 72)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = " Error Reporting "
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(60, 53)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(37, 16)
        Me.Label25.TabIndex = 39
        Me.Label25.Text = "$NE"
        Me.Label25.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(63, 30)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(22, 18)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "9."
        Me.Label19.Visible = False
        '
        'rdoErrorsOff
        '
        Me.rdoErrorsOff.AutoSize = True
        Me.rdoErrorsOff.Checked = True
        Me.rdoErrorsOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoErrorsOff.ForeColor = System.Drawing.Color.Black
        Me.rdoErrorsOff.Location = New System.Drawing.Point(18, 19)
        Me.rdoErrorsOff.Name = "rdoErrorsOff"
        Me.rdoErrorsOff.Size = New System.Drawing.Size(42, 20)
        Me.rdoErrorsOff.TabIndex = 0
        Me.rdoErrorsOff.TabStop = True
        Me.rdoErrorsOff.Tag = "NE,1"
        Me.rdoErrorsOff.Text = "Off"
        Me.rdoErrorsOff.UseVisualStyleBackColor = True
        '
        'rdoErrorsOn
        '
        Me.rdoErrorsOn.AutoSize = True
        Me.rdoErrorsOn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoErrorsOn.ForeColor = System.Drawing.Color.Black
        Me.rdoErrorsOn.Location = New System.Drawing.Point(18, 39)
        Me.rdoErrorsOn.Name = "rdoErrorsOn"
        Me.rdoErrorsOn.Size = New System.Drawing.Size(43, 20)
        Me.rdoErrorsOn.TabIndex = 1
        Me.rdoErrorsOn.Tag = "NE,0"
        Me.rdoErrorsOn.Text = "On"
        Me.rdoErrorsOn.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnSensingEnvironment)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.rdoLightMistFog)
        Me.GroupBox7.Controls.Add(Me.rdoOpenTank)
        Me.GroupBox7.Controls.Add(Me.rdoStillingTube)
        Me.GroupBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(15, 465)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(135, 104)
        Me.GroupBox7.TabIndex = 7
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = " Sensing             Environment  "
        '
        'btnSensingEnvironment
        '
        Me.btnSensingEnvironment.FlatAppearance.BorderSize = 0
        Me.btnSensingEnvironment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSensingEnvironment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSensingEnvironment.ForeColor = System.Drawing.Color.Red
        Me.btnSensingEnvironment.Image = CType(resources.GetObject("btnSensingEnvironment.Image"), System.Drawing.Image)
        Me.btnSensingEnvironment.Location = New System.Drawing.Point(92, 0)
        Me.btnSensingEnvironment.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSensingEnvironment.Name = "btnSensingEnvironment"
        Me.btnSensingEnvironment.Size = New System.Drawing.Size(18, 19)
        Me.btnSensingEnvironment.TabIndex = 4
        Me.btnSensingEnvironment.TabStop = False
        Me.btnSensingEnvironment.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(102, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(30, 18)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "11."
        Me.Label20.Visible = False
        '
        'rdoLightMistFog
        '
        Me.rdoLightMistFog.AutoSize = True
        Me.rdoLightMistFog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoLightMistFog.ForeColor = System.Drawing.Color.Black
        Me.rdoLightMistFog.Location = New System.Drawing.Point(10, 74)
        Me.rdoLightMistFog.Name = "rdoLightMistFog"
        Me.rdoLightMistFog.Size = New System.Drawing.Size(115, 20)
        Me.rdoLightMistFog.TabIndex = 2
        Me.rdoLightMistFog.Tag = "DM,7"
        Me.rdoLightMistFog.Text = "Light Mist / Fog"
        Me.rdoLightMistFog.UseVisualStyleBackColor = True
        Me.rdoLightMistFog.Visible = False
        '
        'rdoOpenTank
        '
        Me.rdoOpenTank.AutoSize = True
        Me.rdoOpenTank.Checked = True
        Me.rdoOpenTank.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoOpenTank.ForeColor = System.Drawing.Color.Black
        Me.rdoOpenTank.Location = New System.Drawing.Point(10, 34)
        Me.rdoOpenTank.Name = "rdoOpenTank"
        Me.rdoOpenTank.Size = New System.Drawing.Size(93, 20)
        Me.rdoOpenTank.TabIndex = 0
        Me.rdoOpenTank.TabStop = True
        Me.rdoOpenTank.Tag = "DM,5"
        Me.rdoOpenTank.Text = "Open Tank"
        Me.rdoOpenTank.UseVisualStyleBackColor = True
        '
        'rdoStillingTube
        '
        Me.rdoStillingTube.AutoSize = True
        Me.rdoStillingTube.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoStillingTube.ForeColor = System.Drawing.Color.Black
        Me.rdoStillingTube.Location = New System.Drawing.Point(10, 54)
        Me.rdoStillingTube.Name = "rdoStillingTube"
        Me.rdoStillingTube.Size = New System.Drawing.Size(100, 20)
        Me.rdoStillingTube.TabIndex = 1
        Me.rdoStillingTube.Tag = "DM,7"
        Me.rdoStillingTube.Text = "Stilling Tube"
        Me.rdoStillingTube.UseVisualStyleBackColor = True
        '
        'btnMeasUpdatePeriod
        '
        Me.btnMeasUpdatePeriod.FlatAppearance.BorderSize = 0
        Me.btnMeasUpdatePeriod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMeasUpdatePeriod.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMeasUpdatePeriod.ForeColor = System.Drawing.Color.Red
        Me.btnMeasUpdatePeriod.Image = CType(resources.GetObject("btnMeasUpdatePeriod.Image"), System.Drawing.Image)
        Me.btnMeasUpdatePeriod.Location = New System.Drawing.Point(107, 22)
        Me.btnMeasUpdatePeriod.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMeasUpdatePeriod.Name = "btnMeasUpdatePeriod"
        Me.btnMeasUpdatePeriod.Size = New System.Drawing.Size(18, 19)
        Me.btnMeasUpdatePeriod.TabIndex = 9
        Me.btnMeasUpdatePeriod.TabStop = False
        Me.btnMeasUpdatePeriod.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.GroupBox9)
        Me.GroupBox1.Controls.Add(Me.GroupBox8)
        Me.GroupBox1.Controls.Add(Me.GroupBox7)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Group10)
        Me.GroupBox1.Controls.Add(Me.GroupBox10)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(427, 585)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(118, 511)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 16)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "$DM"
        Me.Label4.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(172, 489)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(180, 18)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "n. - Requirments Number"
        Me.Label2.Visible = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Label23)
        Me.GroupBox9.Controls.Add(Me.btnMeasUpdatePeriod)
        Me.GroupBox9.Controls.Add(Me.Label15)
        Me.GroupBox9.Controls.Add(Me.nudUpdatePeriod)
        Me.GroupBox9.Controls.Add(Me.Label14)
        Me.GroupBox9.Controls.Add(Me.Label16)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(172, 233)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(163, 72)
        Me.GroupBox9.TabIndex = 5
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Measurement Output "
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(128, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(37, 16)
        Me.Label23.TabIndex = 37
        Me.Label23.Text = "$OS"
        Me.Label23.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(15, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 16)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Update Period"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(135, 43)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(22, 18)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "8."
        Me.Label14.Visible = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(85, 43)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(37, 15)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "Secs."
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label26)
        Me.GroupBox8.Controls.Add(Me.btnInstOffset)
        Me.GroupBox8.Controls.Add(Me.Label9)
        Me.GroupBox8.Controls.Add(Me.Label8)
        Me.GroupBox8.Controls.Add(Me.lblMeasSpanUnits)
        Me.GroupBox8.Controls.Add(Me.btnMeasSpan)
        Me.GroupBox8.Controls.Add(Me.Label7)
        Me.GroupBox8.Controls.Add(Me.txtInstOffsetUnits)
        Me.GroupBox8.Controls.Add(Me.nudMeasSpan)
        Me.GroupBox8.Controls.Add(Me.nudInstOffset)
        Me.GroupBox8.Controls.Add(Me.Label10)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(172, 20)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(238, 82)
        Me.GroupBox8.TabIndex = 1
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Measuring Range "
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(90, 69)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(35, 16)
        Me.Label26.TabIndex = 40
        Me.Label26.Text = "$FT"
        Me.Label26.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(175, 33)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(22, 18)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "4."
        Me.Label9.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(58, 31)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 18)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "3."
        Me.Label8.Visible = False
        '
        'lblMeasSpanUnits
        '
        Me.lblMeasSpanUnits.AutoSize = True
        Me.lblMeasSpanUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMeasSpanUnits.ForeColor = System.Drawing.Color.Black
        Me.lblMeasSpanUnits.Location = New System.Drawing.Point(80, 53)
        Me.lblMeasSpanUnits.Name = "lblMeasSpanUnits"
        Me.lblMeasSpanUnits.Size = New System.Drawing.Size(34, 16)
        Me.lblMeasSpanUnits.TabIndex = 3
        Me.lblMeasSpanUnits.Text = "Ft/M"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(8, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 32)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Measuring" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Span"
        '
        'txtInstOffsetUnits
        '
        Me.txtInstOffsetUnits.AutoSize = True
        Me.txtInstOffsetUnits.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInstOffsetUnits.ForeColor = System.Drawing.Color.Black
        Me.txtInstOffsetUnits.Location = New System.Drawing.Point(197, 54)
        Me.txtInstOffsetUnits.Name = "txtInstOffsetUnits"
        Me.txtInstOffsetUnits.Size = New System.Drawing.Size(34, 16)
        Me.txtInstOffsetUnits.TabIndex = 7
        Me.txtInstOffsetUnits.Text = "Ft/M"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(125, 19)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 32)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Instrument" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Offset"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.rdoSurfaceTurbulent)
        Me.GroupBox3.Controls.Add(Me.btnLiquidSurface)
        Me.GroupBox3.Controls.Add(Me.rdoSurfaceSmooth)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(15, 234)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(135, 71)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Liquid Surface "
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(90, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(37, 16)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "$OS"
        Me.Label5.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(88, 22)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(22, 18)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "7."
        Me.Label13.Visible = False
        '
        'rdoSurfaceTurbulent
        '
        Me.rdoSurfaceTurbulent.AutoSize = True
        Me.rdoSurfaceTurbulent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoSurfaceTurbulent.ForeColor = System.Drawing.Color.Black
        Me.rdoSurfaceTurbulent.Location = New System.Drawing.Point(10, 40)
        Me.rdoSurfaceTurbulent.Name = "rdoSurfaceTurbulent"
        Me.rdoSurfaceTurbulent.Size = New System.Drawing.Size(82, 20)
        Me.rdoSurfaceTurbulent.TabIndex = 1
        Me.rdoSurfaceTurbulent.Text = "Turbulent"
        Me.rdoSurfaceTurbulent.UseVisualStyleBackColor = True
        '
        'rdoSurfaceSmooth
        '
        Me.rdoSurfaceSmooth.AutoSize = True
        Me.rdoSurfaceSmooth.Checked = True
        Me.rdoSurfaceSmooth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoSurfaceSmooth.ForeColor = System.Drawing.Color.Black
        Me.rdoSurfaceSmooth.Location = New System.Drawing.Point(10, 20)
        Me.rdoSurfaceSmooth.Name = "rdoSurfaceSmooth"
        Me.rdoSurfaceSmooth.Size = New System.Drawing.Size(72, 20)
        Me.rdoSurfaceSmooth.TabIndex = 0
        Me.rdoSurfaceSmooth.TabStop = True
        Me.rdoSurfaceSmooth.Text = "Smooth"
        Me.rdoSurfaceSmooth.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.btnErrorCurrent)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.rdoErrorLessGreater)
        Me.GroupBox2.Controls.Add(Me.rdoError3_5mA)
        Me.GroupBox2.Controls.Add(Me.rdoError24mA)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(172, 116)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(238, 105)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Error Current "
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(172, 44)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(35, 16)
        Me.Label22.TabIndex = 36
        Me.Label22.Text = "$FT"
        Me.Label22.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(187, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(22, 18)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "6."
        Me.Label12.Visible = False
        '
        'rdoErrorLessGreater
        '
        Me.rdoErrorLessGreater.AutoSize = True
        Me.rdoErrorLessGreater.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoErrorLessGreater.ForeColor = System.Drawing.Color.Black
        Me.rdoErrorLessGreater.Location = New System.Drawing.Point(10, 61)
        Me.rdoErrorLessGreater.Name = "rdoErrorLessGreater"
        Me.rdoErrorLessGreater.Size = New System.Drawing.Size(216, 36)
        Me.rdoErrorLessGreater.TabIndex = 2
        Me.rdoErrorLessGreater.Text = "If Distance < 4 mA, set to 3.5 mA" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If Distance > 20 mA, set t" & _
            "o 24 mA"
        Me.rdoErrorLessGreater.UseVisualStyleBackColor = True
        '
        'rdoError3_5mA
        '
        Me.rdoError3_5mA.AutoSize = True
        Me.rdoError3_5mA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoError3_5mA.ForeColor = System.Drawing.Color.Black
        Me.rdoError3_5mA.Location = New System.Drawing.Point(10, 40)
        Me.rdoError3_5mA.Name = "rdoError3_5mA"
        Me.rdoError3_5mA.Size = New System.Drawing.Size(103, 20)
        Me.rdoError3_5mA.TabIndex = 1
        Me.rdoError3_5mA.Text = "Set to 3.5 mA"
        Me.rdoError3_5mA.UseVisualStyleBackColor = True
        '
        'rdoError24mA
        '
        Me.rdoError24mA.AutoSize = True
        Me.rdoError24mA.Checked = True
        Me.rdoError24mA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoError24mA.ForeColor = System.Drawing.Color.Black
        Me.rdoError24mA.Location = New System.Drawing.Point(10, 20)
        Me.rdoError24mA.Name = "rdoError24mA"
        Me.rdoError24mA.Size = New System.Drawing.Size(100, 20)
        Me.rdoError24mA.TabIndex = 0
        Me.rdoError24mA.TabStop = True
        Me.rdoError24mA.Text = "Set to 24 mA"
        Me.rdoError24mA.UseVisualStyleBackColor = True
        '
        'Group10
        '
        Me.Group10.Controls.Add(Me.Label21)
        Me.Group10.Controls.Add(Me.Label11)
        Me.Group10.Controls.Add(Me.rdoEmpty20mA)
        Me.Group10.Controls.Add(Me.rdoEmpty4mA)
        Me.Group10.Controls.Add(Me.btnEmptyCurrent)
        Me.Group10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Group10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.Group10.Location = New System.Drawing.Point(15, 151)
        Me.Group10.Name = "Group10"
        Me.Group10.Size = New System.Drawing.Size(135, 70)
        Me.Group10.TabIndex = 2
        Me.Group10.TabStop = False
        Me.Group10.Text = " Empty Current "
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(79, 51)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(35, 16)
        Me.Label21.TabIndex = 35
        Me.Label21.Text = "$FT"
        Me.Label21.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(76, 30)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(22, 18)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "5."
        Me.Label11.Visible = False
        '
        'rdoEmpty20mA
        '
        Me.rdoEmpty20mA.AutoSize = True
        Me.rdoEmpty20mA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoEmpty20mA.ForeColor = System.Drawing.Color.Black
        Me.rdoEmpty20mA.Location = New System.Drawing.Point(10, 40)
        Me.rdoEmpty20mA.Name = "rdoEmpty20mA"
        Me.rdoEmpty20mA.Size = New System.Drawing.Size(63, 20)
        Me.rdoEmpty20mA.TabIndex = 1
        Me.rdoEmpty20mA.Text = "20 mA"
        Me.rdoEmpty20mA.UseVisualStyleBackColor = True
        '
        'rdoEmpty4mA
        '
        Me.rdoEmpty4mA.AutoSize = True
        Me.rdoEmpty4mA.Checked = True
        Me.rdoEmpty4mA.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoEmpty4mA.ForeColor = System.Drawing.Color.Black
        Me.rdoEmpty4mA.Location = New System.Drawing.Point(10, 20)
        Me.rdoEmpty4mA.Name = "rdoEmpty4mA"
        Me.rdoEmpty4mA.Size = New System.Drawing.Size(56, 20)
        Me.rdoEmpty4mA.TabIndex = 0
        Me.rdoEmpty4mA.TabStop = True
        Me.rdoEmpty4mA.Text = "4 mA"
        Me.rdoEmpty4mA.UseVisualStyleBackColor = True
        '
        'LiquidSenseSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 665)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LiquidSenseSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Liquid Measurement Setup"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        CType(Me.nudDecimals, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMeasSpan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudInstOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudUpdatePeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Group10.ResumeLayout(False)
        Me.Group10.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnInstOffset As System.Windows.Forms.Button
    Friend WithEvents btnMeasUnits As System.Windows.Forms.Button
    Friend WithEvents btnErrorReporting As System.Windows.Forms.Button
    Friend WithEvents btnEmptyCurrent As System.Windows.Forms.Button
    Friend WithEvents btnMeasSpan As System.Windows.Forms.Button
    Friend WithEvents btnLiquidSurface As System.Windows.Forms.Button
    Friend WithEvents btnConsecutiveErrs As System.Windows.Forms.Button
    Friend WithEvents btnErrorCurrent As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents nudDecimals As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdoMeters As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFeet As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents nudInstOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents nudMeasSpan As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents rdoErrorLessGreater As System.Windows.Forms.RadioButton
    Friend WithEvents rdoError3_5mA As System.Windows.Forms.RadioButton
    Friend WithEvents rdoError24mA As System.Windows.Forms.RadioButton
    Friend WithEvents Group10 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents rdoEmpty20mA As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEmpty4mA As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoErrorsOff As System.Windows.Forms.RadioButton
    Friend WithEvents rdoErrorsOn As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents nudUpdatePeriod As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents rdoSurfaceTurbulent As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSurfaceSmooth As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoLightMistFog As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOpenTank As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStillingTube As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoVeryTurbulent As System.Windows.Forms.RadioButton
    Friend WithEvents rdoModerateTurbulance As System.Windows.Forms.RadioButton
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents rdoNoTurbulance As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSlightTurbulance As System.Windows.Forms.RadioButton
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblMeasSpanUnits As System.Windows.Forms.Label
    Friend WithEvents txtInstOffsetUnits As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSensingEnvironment As System.Windows.Forms.Button
    Friend WithEvents btnMeasUpdatePeriod As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
