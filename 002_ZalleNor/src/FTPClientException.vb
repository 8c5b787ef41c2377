''' <summary>
''' Exception that carries an integer error code alongside its message, both set at construction and
''' exposed through read-only properties.
''' </summary>
Public Class FTPClientException
	Inherits Exception
	Private m_iErrorCode As Integer = 0
	Private m_ErrorMessage As String = ""

	Public Sub New(ByVal code As Integer, ByVal message As String)
		MyBase.New(message)
		m_iErrorCode = code
		m_ErrorMessage = message
		Throw Me
	End Sub

	Public ReadOnly Property ErrorCode As Integer
		Get
			Return m_iErrorCode
		End Get
	End Property

	Public ReadOnly Property ErrorMessage As String
		Get
			Return m_ErrorMessage
		End Get
	End Property
End Class
