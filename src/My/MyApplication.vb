' Handles application lifecycle events. On first launch it stores the command-line path in a
' shared global. A later launch opens its path in the running workspace instead. Unhandled
' exceptions go to a handler without ending the application.
Namespace My
  Partial Class MyApplication
    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
      MyGlobalVariables.Light = True
      Dim s As String
      Dim T As String = String.Empty
      ' Arguments are rejoined with single spaces, so a path split at spaces comes back whole:
      ' "C:\My" and "File.txt" become "C:\My File.txt" after trimming.
      For Each s In e.CommandLine
        T &= " " & s
      Next
      If T.Trim <> String.Empty Then
        MyGlobalVariables.OpenWithFilePath = T.Trim
      End If
    End Sub
    Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

      Dim s As String
      Dim T As String = String.Empty
      For Each s In e.CommandLine
        T &= " " & s
      Next
      If T.Trim <> String.Empty Then
        ' Arguments that do not name an existing file are ignored.
        If System.IO.File.Exists(T.Trim) Then
          FormWorkspace.OpenDocument(T.Trim)
        End If
      End If
    End Sub
    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
      Exceptions.Handle(e.Exception)
      ' Setting this to False keeps the application running after the handler returns.
      e.ExitApplication = False
    End Sub

    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
    End Sub
  End Class
End Namespace
