Option Strict On
Option Explicit On
Friend Class About
	Inherits System.Windows.Forms.Form
	
	Public Sub New()
		MyBase.New()
		' Only a construction made while no default exists can claim the default slot; later
		' instances leave the existing default in place.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' If the entry-point lookup throws, the exception is ignored and the default stays
				' unset, so DefInstance will build one on first use.
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	'UPGRADE_NOTE: DefInstance was upgraded to a property. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
	Private Shared m_vb6FormDefInstance As About
	''' <summary>
	''' True only while the DefInstance getter runs New, telling the constructor to store itself as
	''' the default.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As About
		Get
			' A disposed form cannot be shown again, so closing the window leads to a fresh
			' instance on the next access.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New About
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			' Assigning Nothing makes the next read create a new form.
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	Public Sub showForm()
		' Text is refreshed on every showing, so brand or registration changes made since the last
		' opening appear.
		UpdateText()
		Me.Visible = True
    End Sub

    Public Sub UpdateText()
        If Main.Brand = Main.BrandType.BelvaRen Then
            Me.LabelSubtitle.Text = "Setup and Monitoring Software"
            Me.LabelCopyright.Text = "Copyright 1999-2013 BelvaRen Controls, Inc."
            ' A level other than these four leaves the designer's title untouched.
            If Main.RegistrationLevel = Main.RegistrationType.Lite Then
                Me.LabelTitle.Text = "BelvaRen Controls SAMlite"
            ElseIf Main.RegistrationLevel = Main.RegistrationType.Standard Then
                Me.LabelTitle.Text = "BelvaRen Controls SAM"
            ElseIf Main.RegistrationLevel = Main.RegistrationType.Plus Then
                Me.LabelTitle.Text = "BelvaRen Controls SAMplus"
            ElseIf Main.RegistrationLevel = Main.RegistrationType.Full Then
                Me.LabelTitle.Text = "BelvaRen Controls SAMpro"
            End If
            ' Any level whose numeric value is above zero counts as registered, and a blank name
            ' gives plain "Registered"; zero or below shows "Not Registered".
            If CInt(Main.RegistrationLevel) > 0 Then 'at least basic
                If Main.RegName <> "" Then
                    Me.RegInfo.Text = "Registered to " & Main.RegName
                Else
                    Me.RegInfo.Text = "Registered"
                End If
            Else
                Me.RegInfo.Text = "Not Registered"
            End If
        ElseIf Main.Brand = Main.BrandType.Sun Then
            ' The other three brands swap the logo, enlarge and shift the picture box, and hide
            ' the registration line entirely.
            Me.Image1.Image = My.Resources.Sun_Logo_80x80
            Me.Image1.Size = New Size(95, 95)
            Me.Image1.Left = 75
            Me.LabelTitle.Text = "Meridian Fluid Power"
            Me.LabelSubtitle.Text = "Amplifier Set Up Software"
            Me.LabelCopyright.Text = "Copyright 2011 Meridian Fluid Power"
            Me.RegInfo.Visible = False
        ElseIf Main.Brand = Main.BrandType.ELRANO Then
            Me.Image1.Image = My.Resources.hctlogo_80x84
            Me.Image1.Size = New Size(95, 95)
            Me.Image1.Left = 75
            Me.LabelTitle.Text = "Granite Peak Systems SAM"
            Me.LabelSubtitle.Text = "Setup and Monitoring Software"
            Me.LabelCopyright.Text = "Copyright 2014 Granite Peak Systems"
            Me.RegInfo.Visible = False
        ElseIf Main.Brand = Main.BrandType.HCTlite Then
            Me.Image1.Image = My.Resources.hctlogo_80x84
            Me.Image1.Size = New Size(95, 95)
            Me.Image1.Left = 75
            Me.LabelTitle.Text = "Granite Peak Systems SAMlite"
            Me.LabelSubtitle.Text = "Setup and Monitoring Software"
            Me.LabelCopyright.Text = "Copyright 2014 Granite Peak Systems"
            Me.RegInfo.Visible = False
        End If
        Me.LabelVersion.Text = "Version " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Revision.ToString
    End Sub

	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		' Hiding rather than closing keeps the form undisposed, so DefInstance returns this same
		' instance next time.
		Me.Visible = False
	End Sub
	
	
	'UPGRADE_WARNING: Event RegisterButton.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub RegisterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterButton.Click
        Registration.Show()
    End Sub

	'UPGRADE_WARNING: Event About.Load may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Brand-specific icons and the hidden register button are applied once at load; the first
        ' brand keeps the designer's icon and button.
        If Main.Brand = Main.BrandType.Sun Then
            Me.Icon = My.Resources.Sun_Logo_16
            Me.RegisterButton.Visible = False
        ElseIf Main.Brand = Main.BrandType.ELRANO Or Main.Brand = Main.BrandType.HCTlite Then
            Me.Icon = My.Resources.hctlogo32
            Me.RegisterButton.Visible = False
        End If
    End Sub
End Class
