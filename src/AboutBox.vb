' Shows a dialog that either describes the program and its basic usage or lists what each menu
' item does, chosen by AboutType. The caller sets AboutType before the form loads. The Load
' handler then fills the product labels, replaces the description box with the chosen text, sizes
' the window for that text and centers it on screen. CenterForm is public and shared, so it can
' center any Form the same way.
Imports System.IO
Imports System.Text
Imports Liquid_Measurement_Sensor.Model
Imports Liquid_Measurement_Sensor.S200_Module

Public NotInheritable Class AboutBox

#Region "   Enums, Constants and Variables"
    ''' <summary>
    ''' These sizes are applied in AboutBox_Load before centering. The menus variant uses the larger
    ''' 620x470 window for its wider, tab-aligned lines.
    ''' </summary>
    Private Const ABOUT_WINDOW_WIDTH As Integer = 440                   '   About window default width
    Private Const ABOUT_WINDOW_HEIGHT As Integer = 400                   '   About window default height

    Private Const MENUS_INFO_WINDOW_WIDTH As Integer = 620              '   Menus Info window default width
    Private Const MENUS_INFO_WINDOW_HEIGHT As Integer = 470             '   Menus Info window default height
    ''' <summary>
    ''' Selects which text the dialog shows. Any value other than ABOUT takes the menus branch in
    ''' AboutBox_Load.
    ''' </summary>
    Public Enum HelpType
        ABOUT
        MENUS_INFO
    End Enum

    '   Type of actual help info to be displayed (default: ABOUT)
    Private _AboutType As AboutBox.HelpType
#End Region

#Region "   Methods and Procedures"
    ''' <summary>
    ''' Must be set before the form is shown, because it is read only once, in AboutBox_Load. Left
    ''' unset it is ABOUT, the enum's first (zero) value.
    ''' </summary>
    Public Property AboutType() As AboutBox.HelpType
        Get
            Return _AboutType
        End Get
        Set(ByVal value As AboutBox.HelpType)
            _AboutType = value
        End Set
    End Property

    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' When the assembly title is empty, the caption name falls back to the assembly name
        ' without its extension.
        Dim sWindowName As String
        If My.Application.Info.Title <> "" Then
            sWindowName = My.Application.Info.Title
        Else
            sWindowName = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersion.Text = String.Format("Version {0}", Model.VersionString)
        LabelCopyright.Text = My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName
        ' The assembly description placed here is always replaced below by either SetAboutInfo or
        ' SetMenusInfo.
        TextBoxDescription.Text = My.Application.Info.Description

        If _AboutType = HelpType.ABOUT Then
            Me.Text = String.Format("About {0}", sWindowName)
            ' Size is set before CenterForm runs, since centering computes the position from the
            ' form's current Width and Height.
            Me.Size = New Size(ABOUT_WINDOW_WIDTH, ABOUT_WINDOW_HEIGHT)
            SetAboutInfo()
        Else
            Me.Text = String.Format("Menus Information {0}", sWindowName)
            Me.Size = New Size(MENUS_INFO_WINDOW_WIDTH, MENUS_INFO_WINDOW_HEIGHT)
            SetMenusInfo()
        End If
        CenterForm(Me)

    End Sub


    ''' <summary>
    ''' Focus is moved in Shown rather than Load, because a control cannot take focus before the
    ''' form is visible.
    ''' </summary>
    Private Sub AboutBox_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        '   The form is fully visible: Focus it!
        OKButton.Focus()
    End Sub
#End Region

#Region "   Set Info Text: About, InfoMenus, etc.."
    Private Sub SetAboutInfo()
        ' The 240 is only an initial capacity; the builder grows past it as more lines are
        ' appended.
        Dim strShowInfo As New StringBuilder("", 240)
        strShowInfo.AppendLine(" CYVONEX TruSense S330 Liquid Measurements Settings Program - " & Model.VersionString)
        strShowInfo.AppendLine()
        strShowInfo.AppendLine("   Used to observe and change Liquid Measurements configuration settings")
        strShowInfo.AppendLine("   on TruSense S330 devices.")
        strShowInfo.AppendLine()
        strShowInfo.AppendLine("   To Use:")
        strShowInfo.AppendLine("      1) Connect to an RS-232 attached TruSense S330 device by")
        strShowInfo.AppendLine("          clicking the 'Connect' button")
        strShowInfo.AppendLine("          – Observe ongoing active measurements on the main screen")
        strShowInfo.AppendLine()
        strShowInfo.AppendLine("      2) Retrieve existing settings from the connected instrument by clicking")
        strShowInfo.AppendLine("           the 'Setup Settings' button to receive them from the TruSense S330 device")
        strShowInfo.AppendLine("          – On the Liquid Measurement Setup screen, existing measurement")
        strShowInfo.AppendLine("             settings can be modified and then sent to the instrument and saved")
        strShowInfo.AppendLine("             by clicking the 'Save Changes' button.")
        strShowInfo.AppendLine("      Note: Only allowed when connected to instrument.")
        strShowInfo.AppendLine()

        TextBoxDescription.Text = strShowInfo.ToString
    End Sub


    Private Sub SetMenusInfo()
        ' Tab characters line up the descriptions as a second column in the wider menus window set
        ' in AboutBox_Load.
        Dim strShowInfo As New StringBuilder("", 340)
        strShowInfo.AppendLine(" Menus Information:")
        strShowInfo.AppendLine(" ===============")
        strShowInfo.AppendLine("   File:")
        strShowInfo.AppendLine("    ‡  - Save Settings:" & vbTab & vbTab & "Retrieve all settings from the connected TruSense unit and save them to a file.")
        strShowInfo.AppendLine("    ‡  - Upload Saved Settings:" & vbTab & vbTab & "Send settings from a specified file to the connected TruSense unit.")
        strShowInfo.AppendLine("        - Exit:" & vbTab & vbTab & vbTab & "Exit the program.")
        strShowInfo.AppendLine()
        strShowInfo.AppendLine("   Settings:  ( All are saved in the .INI file. )")
        strShowInfo.AppendLine("       - COM Port ->:" & vbTab & vbTab & vbTab & "Select an initial COM port.")
        strShowInfo.AppendLine("       - Baud Rate ->:" & vbTab & vbTab & vbTab & "Select an inital baud rate.")
        strShowInfo.AppendLine()
        strShowInfo.AppendLine("   Configuration:")
        strShowInfo.AppendLine("    ‡  - Restore Factory Defaults:" & vbTab & "Restore all settings to factory defaults in the connected TruSense unit.")
        strShowInfo.AppendLine("    ‡  - Change Distance Offset:" & vbTab & "Change the calibration distance offset in the connected TruSense unit.")
        strShowInfo.AppendLine("    ‡  - Change Instrument Baud Rate:" & vbTab & "Change the baud rate of the connected TruSense unit.")
        strShowInfo.AppendLine()
        strShowInfo.AppendLine("   Help:")
        strShowInfo.AppendLine("       - Menus Info:" & vbTab & vbTab & vbTab & "Show info on menu items' usage.")
        strShowInfo.AppendLine("       - About:" & vbTab & vbTab & vbTab & "Show information about the Liquid Measurement Sensor tool and it's basic usage.")
        strShowInfo.AppendLine()
        strShowInfo.AppendLine("   ‡) These menu items only allowed when connected to instrument.")

        TextBoxDescription.Text = strShowInfo.ToString
    End Sub
#End Region

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Places the form in the middle of the screen's working area using integer division. For
    ''' example, a 1920x1040 working area and a 440x400 form give a location of (740, 320).
    ''' </summary>
    Public Shared Sub CenterForm(ByVal WhichForm As Form)
        '   Called with a specific Form argument.
        WhichForm.Location = New Point((My.Computer.Screen.WorkingArea.Width - WhichForm.Width) \ 2, (My.Computer.Screen.WorkingArea.Height - WhichForm.Height) \ 2)
    End Sub

End Class
