''' <summary>
''' Puts the focused text box into the phone keypad's number input, so that its keys type digits.
''' </summary>
Public Class EditModeHandler

    'Windows API declarations - input mode
    Private Declare Function GetFocus Lib "coredll.dll" () As IntPtr
    Private Declare Function SendMessage Lib "coredll.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Const EM_SETINPUTMODE As Integer = &HDE
    Private Const EIM_NUMBERS As Integer = 2

    Public Sub SetNumberMode()
        Try
            SendMessage(GetFocus(), EM_SETINPUTMODE, 0, EIM_NUMBERS)
        Catch ex As Exception
        End Try
    End Sub

End Class
