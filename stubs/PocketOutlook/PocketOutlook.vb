' Stand-in for the phone's messaging library, Microsoft.WindowsMobile.PocketOutlook, which can't be
' had off the phone. Only what ShoppingList calls. The phone's SMS inbox is a folder (PHONE_SMS_INBOX,
' else ~/.phone/sms): each file is one message, its first line the sender's name, the rest the body,
' its time the time received. A message that was handled and kept is renamed to end in ".read".

Public Class SmsMessage
    Public Body As String
    Public From As New Recipient
    Public Received As Date
End Class

Public Class Recipient
    Public Name As String
End Class

Public Class PocketOutlookException
    Inherits Exception
End Class

Namespace MessageInterception

    Public Enum InterceptionAction
        Notify
        NotifyAndDelete
    End Enum

    Public Enum MessagePropertyComparisonType
        Contains
    End Enum

    Public Enum MessageProperty
        Body
    End Enum

    Public Class MessageCondition
        Public CaseSensitive As Boolean
        Public ComparisonType As MessagePropertyComparisonType
        Public ComparisonValue As String = ""
        Public [Property] As MessageProperty
    End Class

    Public Class MessageInterceptorEventArgs
        Inherits EventArgs
        Public Message As SmsMessage
    End Class

    Public Delegate Sub MessageInterceptorEventHandler(ByVal sender As Object, ByVal e As MessageInterceptorEventArgs)

    ''' <summary>
    ''' A rule stored by EnableApplicationLauncher outlives the program: it is a file named after
    ''' the rule in the inbox's "rules" folder. While MessageReceived has a handler, a timer on the
    ''' UI thread looks at the inbox and raises it once for each message that meets the condition,
    ''' until the interceptor is disposed.
    ''' </summary>
    Public Class MessageInterceptor
        Implements IDisposable
        Public InterceptionAction As InterceptionAction
        Public MessageCondition As New MessageCondition
        Public Event MessageReceived As MessageInterceptorEventHandler
        Private msRuleName As String
        Private WithEvents mTimer As New Windows.Forms.Timer With {.Interval = 500, .Enabled = True}

        Public Sub New()
        End Sub

        Public Sub New(ByVal ruleName As String)
            Dim sLines() As String = File.ReadAllLines(RuleFile(ruleName))
            InterceptionAction = [Enum].Parse(GetType(InterceptionAction), sLines(0))
            MessageCondition.CaseSensitive = CBool(sLines(1))
            MessageCondition.ComparisonValue = sLines(2)
            msRuleName = ruleName
        End Sub

        Public Shared Function Inbox() As String
            Dim sFolder As String = Environment.GetEnvironmentVariable("PHONE_SMS_INBOX")
            If String.IsNullOrEmpty(sFolder) Then sFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".phone/sms")
            Return sFolder
        End Function

        Private Shared Function RuleFile(ByVal ruleName As String) As String
            Return Path.Combine(Inbox(), "rules/" & ruleName)
        End Function

        Public Shared Function IsApplicationLauncherEnabled(ByVal ruleName As String) As Boolean
            Return File.Exists(RuleFile(ruleName))
        End Function

        Public Sub EnableApplicationLauncher(ByVal ruleName As String)
            Directory.CreateDirectory(Path.GetDirectoryName(RuleFile(ruleName)))
            File.WriteAllLines(RuleFile(ruleName), New String() {InterceptionAction.ToString, MessageCondition.CaseSensitive.ToString, MessageCondition.ComparisonValue})
            msRuleName = ruleName
        End Sub

        ''' <summary>Removes the stored rule; this interceptor goes on looking at the inbox.</summary>
        Public Sub DisableApplicationLauncher()
            If msRuleName <> "" Then File.Delete(RuleFile(msRuleName))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            mTimer.Dispose()
        End Sub

        Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
            If MessageReceivedEvent Is Nothing OrElse Not Directory.Exists(Inbox()) Then Exit Sub
            mTimer.Enabled = False
            Dim compare As StringComparison = If(MessageCondition.CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            For Each sFile As String In Directory.GetFiles(Inbox())
                If sFile.EndsWith(".read") Then Continue For
                Dim sText As String = File.ReadAllText(sFile).Replace(vbCrLf, vbLf)
                Dim iBreak As Integer = sText.IndexOf(vbLf)
                Dim msg As New SmsMessage With {.Body = sText.Substring(iBreak + 1).TrimEnd(), .Received = File.GetLastWriteTime(sFile)}
                msg.From.Name = If(iBreak < 0, "", sText.Substring(0, iBreak))
                If msg.Body.IndexOf(MessageCondition.ComparisonValue, compare) < 0 Then Continue For
                If InterceptionAction = InterceptionAction.NotifyAndDelete Then
                    File.Delete(sFile)
                Else
                    File.Move(sFile, sFile & ".read")
                End If
                RaiseEvent MessageReceived(Me, New MessageInterceptorEventArgs With {.Message = msg})
            Next
            mTimer.Enabled = True
        End Sub
    End Class

End Namespace
