' Stand-in for FogBugz.BugReport, the BugzScout .NET client. This machine reaches no bug tracker,
' so Submit records the report, with the fields BugzScout would post, as a text file in the
' user's application data folder (FogBugz\BugReports) and answers with DefaultMsg.
Imports System.IO

Namespace FogBugz

    Public Class BugReport
        Private ReadOnly Url As String
        Private ReadOnly UserName As String

        Public Property Project As String = String.Empty
        Public Property Area As String = String.Empty
        Public Property Description As String = String.Empty
        Public Property ExtraInformation As String = String.Empty
        Public Property ForceNewBug As Boolean
        Public Property Email As String = String.Empty
        Public Property DefaultMsg As String = String.Empty

        Public Sub New(ByVal url As String, ByVal userName As String)
            Me.Url = url
            Me.UserName = userName
        End Sub

        ''' <summary>Writes the report to a new file and returns the message for the user.</summary>
        Public Function Submit() As String
            Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "FogBugz", "BugReports")
            Directory.CreateDirectory(folder)
            Dim file As String = Path.Combine(folder, "BugReport-" & DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & ".txt")
            System.IO.File.WriteAllText(file,
                "URL: " & Url & vbCrLf &
                "ScoutUserName: " & UserName & vbCrLf &
                "ScoutProject: " & Project & vbCrLf &
                "ScoutArea: " & Area & vbCrLf &
                "Description: " & Description & vbCrLf &
                "ForceNewBug: " & If(ForceNewBug, "1", "0") & vbCrLf &
                "Email: " & Email & vbCrLf &
                "ScoutDefaultMessage: " & DefaultMsg & vbCrLf &
                "Extra:" & vbCrLf & ExtraInformation & vbCrLf)
            Return DefaultMsg
        End Function
    End Class

End Namespace
