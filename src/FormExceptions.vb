' Shows an error to the user and offers four actions: submit it to a bug tracker, copy it to the
' clipboard, open a support email, or view the full report in a separate dialog. The caller sets
' ErrorApp, ErrorTitle and ErrorReport before showing the form. Sending and copying both combine
' these properties with the user's email and additional-information text boxes. Copying gives the
' user a way to keep that text if sending fails.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms.Clipboard
Imports System.Windows.Forms.LinkLabel

Friend Class FormExceptions
#Region "Member Variables"
    Private _errorApp As String = String.Empty
    Private _errorTitle As String = String.Empty
    Private _errorReport As String = String.Empty
#End Region
#Region "Private Methods"
    ''' <summary>
    ''' Send an email
    ''' </summary>
    Private Sub ButtonSendClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSend.Click
        ' The wait cursor covers the synchronous submission, and it is reset only after the form
        ' has been closed.
        Cursor.Current = Cursors.WaitCursor

        SendReport()
        Me.Close()

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    '''As a precaution so that information is not lost place text on the clipboard 
    ''' so it can be pasted where desired
    ''' </summary>
    Private Sub ButtonCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        SetDataObject(AcquireMessageBody)
    End Sub

    ''' <summary>
    ''' Retreive the users information within the email
    ''' </summary>
    Private Function AcquireMessageBody() As String
        ' Email and additional text are used untrimmed here, unlike in SendReport, so the pasted
        ' text matches exactly what was typed.
        Return "EMAIL ADDRESS: " + TextBoxEmail.Text + vbNewLine + vbNewLine + _
                "ADDITIONAL INFORMATION: " + TextBoxAdditional.Text + vbNewLine + vbNewLine + _
                "ERROR REPORT: " + ErrorReport
    End Function

    ''' <summary>
    ''' Sends an e-mail to the support staff.
    ''' </summary>
    Private Sub LinkLabelLabelSupportLinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LinkLabelSupport.LinkClicked
        'Send to support via email
        Dim url As String = "mailto:support@helpdesk.example"
        ' Each of the four caught exception types shows the same message; any other exception
        ' propagates to the caller.
        Try
            Process.Start(url)
        Catch ex As ObjectDisposedException
            Utilities.ShowInfoMessage(My.Resources.MessageMailAppNotOpened)
        Catch ex As ArgumentException
            Utilities.ShowInfoMessage(My.Resources.MessageMailAppNotOpened)
        Catch ex As FileNotFoundException
            Utilities.ShowInfoMessage(My.Resources.MessageMailAppNotOpened)
        Catch ex As Win32Exception
            Utilities.ShowInfoMessage(My.Resources.MessageMailAppNotOpened)
        End Try
    End Sub

    Private Sub SendReport()
        Dim report As New FogBugz.BugReport("http://bugs.helpdesk.example/fogbugz/scoutSubmit.asp", "bugreporter")
        report.Project = "New Bugs"
        report.Area = "Submitted Bugs"
        ' If both title and app are empty, the description is a single space.
        report.Description = ErrorTitle & " " & ErrorApp

        Dim addlInfo As String = String.Empty
        ' Whitespace-only input counts as empty, so the tracker always receives some
        ' additional-info text.
        If (TextBoxAdditional.Text.Trim = String.Empty) Then
            addlInfo = "No additional information."
        Else
            addlInfo = TextBoxAdditional.Text.Trim
        End If
        report.ExtraInformation = ErrorReport & vbNewLine & vbNewLine & "ADDITIONAL INFO FROM USER: " & addlInfo

        report.ForceNewBug = True
        ' The email is tested trimmed but stored untrimmed, so "  a@b " is sent with its spaces.
        If (TextBoxEmail.Text.Trim = String.Empty) Then
            report.Email = "NoEmailAddress"
        Else
            report.Email = TextBoxEmail.Text
        End If
        report.DefaultMsg = "Thank you."

        ' Submit is not wrapped in a Try, so any exception it throws reaches ButtonSendClick
        ' before Me.Close runs.
        report.Submit()
    End Sub
#End Region
#Region "Public Properties"
    ''' <summary>
    ''' The backing fields start as String.Empty, so the concatenations above never see Nothing
    ''' unless a caller assigns Nothing.
    ''' </summary>
    Public Property ErrorApp() As String
        Get
            Return _errorApp
        End Get
        Set(ByVal Value As String)
            _errorApp = Value
        End Set
    End Property
    Public Property ErrorTitle() As String
        Get
            Return _errorTitle
        End Get
        Set(ByVal Value As String)
            _errorTitle = Value
        End Set
    End Property
    Public Property ErrorReport() As String
        Get
            Return _errorReport
        End Get
        Set(ByVal Value As String)
            _errorReport = Value
        End Set
    End Property
#End Region
#Region "Public Methods"

    Private Sub LinkLabel1LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Using disposes the dialog after ShowDialog returns, because closing a modal form does
        ' not dispose it.
        Using formErrorReport As New FormErrorReport
            formErrorReport.TextBox1.Text = ErrorReport
            formErrorReport.ShowDialog()
        End Using
    End Sub
#End Region
End Class
