' Stand-in for the host framework's libraries: the error message form. It shows the message of an
' error in a modal message box and keeps the last code and text, so that a test can read them.
Namespace FlexFlow.ffInterfaces
    Public Interface IFFErrorMessageForm
        Sub RaiseError(ByVal ex As Exception, Optional ByVal source As String = "", Optional ByVal location As String = "")
        Sub RaiseError(ByVal errorCode As Integer, Optional ByVal detail As String = "", Optional ByVal location As String = "")
        Sub RaiseError(ByVal message As String, Optional ByVal detail As String = "", Optional ByVal location As String = "")
    End Interface
End Namespace

Namespace ErrorMessage_Form
    Public NotInheritable Class ErrorMessageFormLoader
        Public Shared Function GetErrorMessageForm() As FlexFlow.ffInterfaces.IFFErrorMessageForm
            Return New frmErrorMessage
        End Function
    End Class

    Public Class frmErrorMessage
        Implements FlexFlow.ffInterfaces.IFFErrorMessageForm

        ''' <summary>The code of the last error shown (0 for an exception without one, or a message).</summary>
        Public Shared Property LastCode As Integer
        ''' <summary>The text of the last error shown.</summary>
        Public Shared Property LastMessage As String

        Public Sub RaiseError(ByVal ex As Exception, Optional ByVal source As String = "", Optional ByVal location As String = "") Implements FlexFlow.ffInterfaces.IFFErrorMessageForm.RaiseError
            Dim ffEx = TryCast(ex, FFSystem.FFException)
            Show(If(ffEx Is Nothing, 0, ffEx.ErrorCode), ex.Message, location)
        End Sub

        Public Sub RaiseError(ByVal errorCode As Integer, Optional ByVal detail As String = "", Optional ByVal location As String = "") Implements FlexFlow.ffInterfaces.IFFErrorMessageForm.RaiseError
            Show(errorCode, FlexFlow.ConfigurationMgr.GetMessageFromCode(errorCode), detail)
        End Sub

        Public Sub RaiseError(ByVal message As String, Optional ByVal detail As String = "", Optional ByVal location As String = "") Implements FlexFlow.ffInterfaces.IFFErrorMessageForm.RaiseError
            Show(0, message, detail)
        End Sub

        Private Shared Sub Show(ByVal code As Integer, ByVal message As String, ByVal detail As String)
            LastCode = code
            LastMessage = If(String.IsNullOrEmpty(detail), message, message & vbCrLf & detail)
            MessageBox.Show(LastMessage, If(code = 0, "Error", "Error " & code), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub
    End Class
End Namespace
