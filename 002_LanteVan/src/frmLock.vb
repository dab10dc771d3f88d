' Dialog that stores the pressed button's code in Response and closes, with a shared default
' instance created on demand. Callers read Response afterwards: 2 for the first button, 4 for the
' second.
Imports VB = Microsoft.VisualBasic
Friend Class frmLock
	Inherits System.Windows.Forms.form
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		' Only the first instance becomes the default; DefInstance sets the flag while it builds
		' one.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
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
#End Region 
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmLock
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmLock
		Get
			' A missing or disposed default is rebuilt when accessed.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmLock
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmLock)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 
	
	'/ Retorna al chiamante il pulsante premuto
	Public Response As Short
	
	Private Sub cmdFields_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFields.Click
        ' GetIndex maps the sender to its position in the shared button array.
        Dim Index As Integer = cmdFields.GetIndex(eventSender)

        Select Case Index
            Case 0 ' annullamento
                Response = 2

            Case 1 ' riprova
                Response = 4
        End Select

        ' Closes for any index; an unmatched one leaves Response unchanged.
        Me.Close()
	End Sub
	
	Private Sub frmLock_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Resets the pointer to the standard arrow on load.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
End Class
