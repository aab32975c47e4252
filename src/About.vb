Option Strict Off
Option Explicit On
Friend Class About
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Shared default instance, replaced whenever it is Nothing or disposed.
	''' </summary>
	Private Shared m_vb6FormDefInstance As About
	''' <summary>
	''' True only while DefInstance is constructing a form, so the constructor knows to register
	''' itself as the default.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	Public Sub New()
		MyBase.New()
		' An existing default instance is never overwritten by later constructions.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then 
				m_vb6FormDefInstance = Me
			Else
				' Any failure while reading the entry point is ignored, and the form is then not
				' made the default instance.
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
	
	Public Shared Property DefInstance() As About
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New About
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	
    ''' <summary>
    ''' UpdateText runs before showing so that brand or registration changes since the last show
    ''' appear.
    ''' </summary>
    Sub showForm()
        'updates and shows the text
        UpdateText()

        Me.Visible = True
		
	End Sub
	
	
	''' <summary>
	''' Runs on every showForm. Only BelvaRen sets RegInfo text; the other brands hide it. An
	''' unmatched brand keeps the designer text, but the version line is always set.
	''' </summary>
	Sub UpdateText()
		If My.Forms.Main.Brand = Main.BrandType.BelvaRen Then
			LabelSubtitle.Text = "Setup and Monitoring Software"
			LabelCopyright.Text = "Copyright 1999-2013 BelvaRen Controls, Inc."
			
			If My.Forms.Main.RegistrationLevel = Main.RegistrationType.Lite Then
				LabelTitle.Text = "BelvaRen Controls SAMlite"
			ElseIf My.Forms.Main.RegistrationLevel = Main.RegistrationType.Standard Then 
				LabelTitle.Text = "BelvaRen Controls SAM"
			ElseIf My.Forms.Main.RegistrationLevel = Main.RegistrationType.Plus Then 
				LabelTitle.Text = "BelvaRen Controls SAMplus"
			ElseIf My.Forms.Main.RegistrationLevel = Main.RegistrationType.Full Then 
				LabelTitle.Text = "BelvaRen Controls SAMpro"
			End If
			
			' Any level above Lite counts as registered; an empty RegName omits the name.
			If My.Forms.Main.RegistrationLevel > Main.RegistrationType.Lite Then
				If Not My.Forms.Main.RegName = "" Then
					RegInfo.Text = "Registered to " & My.Forms.Main.RegName
				Else
					RegInfo.Text = "Registered"
				End If
			Else
				RegInfo.Text = "Not Registered"
			End If
		ElseIf My.Forms.Main.Brand = Main.BrandType.Sun Then 
			Image1.Image = My.Resources.Sun_Logo_80x80
            Image1.Size = New Size(95, 95)
            Image1.Left = 75
			
			LabelTitle.Text = "Northfield Fluid Power"
			LabelSubtitle.Text = "Amplifier Set Up Software"
			LabelCopyright.Text = "Copyright 2011 Northfield Fluid Power"
			RegInfo.Visible = False
            ElseIf My.Forms.Main.Brand = Main.BrandType.ELRANO Then
                Image1.Image = My.Resources.hctlogo_80x84
                Image1.Size = New Size(95, 95)
                Image1.Left = 75

                LabelTitle.Text = "Ridgeway Systems SAM"
                LabelSubtitle.Text = "Setup and Monitoring Software"
                LabelCopyright.Text = "Copyright 2014 Ridgeway Systems"
                RegInfo.Visible = False

            ElseIf My.Forms.Main.Brand = Main.BrandType.HCTlite Then
                Image1.Image = My.Resources.hctlogo_80x84
                Image1.Size = New Size(95, 95)
                Image1.Left = 75

                LabelTitle.Text = "Ridgeway Systems SAMlite"
                LabelSubtitle.Text = "Setup and Monitoring Software"
                LabelCopyright.Text = "Copyright 2014 Ridgeway Systems"
                RegInfo.Visible = False
		End If
		
		LabelVersion.Text = "Version " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Revision.ToString
		
	End Sub
	
    Private Sub OKButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OKButton.Click
        'hides the form by setting it's visible property to false
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Show is not modal, so the About form stays open alongside Registration.
    ''' </summary>
    Private Sub RegisterButton_Click(sender As System.Object, e As System.EventArgs) Handles RegisterButton.Click
        My.Forms.Registration.Show()
    End Sub

    ''' <summary>
    ''' Load runs only the first time this instance is shown, unlike UpdateText, so these changes
    ''' are made once per instance. BelvaRen and any unmatched brand keep the designer icon and the
    ''' Register button.
    ''' </summary>
    Private Sub About_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If My.Forms.Main.Brand = Main.BrandType.Sun Then
            Me.Icon = My.Resources.Sun_Logo_16
            RegisterButton.Visible = False
        ElseIf My.Forms.Main.Brand = Main.BrandType.ELRANO Or My.Forms.Main.Brand = Main.BrandType.HCTlite Then
            Me.Icon = My.Resources.hctlogo32
            RegisterButton.Visible = False
        End If
    End Sub
End Class
