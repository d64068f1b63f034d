' Turns an exception into a plain-text report and shows it in FormExceptions. Handle collects the
' application version with an edition tag, today's date, the OS name and version, the culture name
' and decimal separator, and a stack trace with file paths cut out. It then appends the chain of
' inner exceptions built by GetInnerException. The report is shown modally. If that raises an
' SEHException, a modeless FormExceptions owned by FormWorkspace shows the same text instead.
Option Explicit On
Option Strict On

Imports System.Text

Friend Module Exceptions

    'Applies a version to exception handling to identify unique errors
    Public Sub Handle(ByVal ex As Exception)

        ' A null exception produces no report and no dialog.
        If ex Is Nothing Then Return

        Dim Version As String = _
             String.Format(Globalization.CultureInfo.CurrentCulture, " v.{0}.{1}.{2}.{3}", _
             My.Application.Info.Version.Major, _
             My.Application.Info.Version.Minor, _
             My.Application.Info.Version.Build, _
             My.Application.Info.Version.Revision)

        ' Evaluation is tested first, so if both flags are set the tag is "(Evaluation)".
        If Evaluation = True Then
            Version &= " (Evaluation)"
        ElseIf Light = True Then
            Version &= " (Lite)"
        Else
            Version &= " (Full)"
        End If

        Dim Product As String = My.Application.Info.ProductName
        Dim AppDate As String = Date.Today.ToLongDateString
        Dim OS As String = String.Empty
        Dim OSV As String = String.Empty

        ' If reading the OS details throws an AccessViolationException, the exception's name is
        ' stored in their place so the report is still built.
        Try
            OS = My.Computer.Info.OSFullName
            OSV = My.Computer.Info.OSVersion
        Catch ex1 As AccessViolationException
            OS = "AccessViolationException"
            OSV = "AccessViolationException"
        End Try

        Dim Region As String = System.Globalization.CultureInfo.CurrentCulture.EnglishName
        Dim Dec As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        Dim Stack As String = String.Empty
        Try
            Stack = ex.StackTrace
        Catch ex2 As AccessViolationException
            Stack = "AccessViolationException"
        End Try

        Dim ShortStack As New StringBuilder

        ' VB's string = treats Nothing as equal to String.Empty, so a trace that is Nothing skips
        ' shortening and STACK stays blank.
        If Not Stack = String.Empty Then
            Dim intDepth As Int32
            Dim intColon As Int32
            Dim intSlash As Int32
            Try
                Do
                    intSlash = Stack.IndexOf("\", System.StringComparison.OrdinalIgnoreCase)
                    If Not intSlash = -1 Then
                        ' Subtracting 2 assumes a drive letter and colon sit before the backslash.
                        ' A backslash at index 0 or 1 gives a negative length, which throws
                        ' ArgumentOutOfRangeException and is caught below.
                        ShortStack.Append(Stack.Substring(0, intSlash - 2))
                        Stack = Stack.Substring(intSlash, Stack.Length - intSlash)
                    End If

                    intColon = Stack.IndexOf(":", System.StringComparison.OrdinalIgnoreCase)
                    ' Cut only after a path was found; a trace without backslashes (Mono) is kept whole.
                    If Not intColon = -1 AndAlso Not intSlash = -1 Then
                        Stack = Stack.Substring(intColon, Stack.Length - intColon)
                    End If

                    If Stack.IndexOfAny("\".ToCharArray) = -1 Then ShortStack.Append(Stack)

                    intDepth += 1

                    ' After 100 passes the loop stops, and any remainder that still contains a
                    ' backslash is not appended.
                    If intDepth = 100 Then Exit Do

                Loop Until Stack.IndexOfAny("\".ToCharArray) <= 0
            Catch excep As ArgumentNullException
                ' If shortening fails, the partial text is discarded and the untrimmed trace is
                ' used instead.
                ShortStack.Length = 0
                ShortStack.Append(ex.StackTrace)
            Catch excep As ArgumentOutOfRangeException
                ShortStack.Length = 0
                ShortStack.Append(ex.StackTrace)
            End Try
        End If

        Dim TitleBar As String = ex.GetType.ToString & ": " & ex.Message

        Dim Full As String = "EXCEPTION: " & ex.GetType.ToString & ": " & vbCrLf & _
                            "DESCRIPTION: " & ex.Message & vbCrLf & _
                            "APPLICATION:  " & Product & " " & Version & vbCrLf & _
                            "DATE:  " & AppDate & vbCrLf & _
                            "OPERATING SYSTEM:  " & OS & vbCrLf & _
                            "VERSION:  " & OSV & vbCrLf & _
                            "REGION:  " & Region & vbCrLf & _
                            "DECIMAL SEPARATOR:  " & Dec & vbCrLf & _
                            "SOURCE:  " & ex.Source & vbCrLf & _
                            "STACK: " & ShortStack.ToString & vbCrLf & vbCrLf

        Dim ex_Inner As String
        ex_Inner = GetInnerException(ex)

        ' Inner exception details follow the blank line that ends the main block.
        If Not ex_Inner = String.Empty Then Full &= ex_Inner

        ' Using disposes only the modal form. The modeless fallback is created separately and left
        ' open, because disposing it here would close it at once.
        Using err As New FormExceptions
            err.ErrorApp = "Vocab " & Version
            err.ErrorTitle = TitleBar
            err.ErrorReport = Full
            Try
                err.ShowDialog()
            Catch excep As System.Runtime.InteropServices.SEHException
                Dim errModeless As New FormExceptions
                errModeless.ErrorApp = err.ErrorApp
                errModeless.ErrorTitle = TitleBar
                errModeless.ErrorReport = Full
                errModeless.Show(FormWorkspace)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Walks the InnerException chain and numbers the entries from 1, giving each one four lines
    ''' plus a blank line. It returns an empty string when there is no inner exception, which Handle
    ''' tests before appending.
    ''' </summary>
    Private Function GetInnerException(ByVal ex As Exception) As String

        Dim ex_Inner As Exception = ex.InnerException
        Dim intInnerException As Int32
        Dim ex_Full_Inner As String = String.Empty

        While Not ex_Inner Is Nothing
            intInnerException += 1
            ex_Full_Inner &= "INNER EXCEPTION " & CStr(intInnerException) & ": " & ex_Inner.GetType.ToString & vbCrLf
            ex_Full_Inner &= "INNER EXCEPTION MESSAGE: " & ex_Inner.Message & vbCrLf
            ex_Full_Inner &= "INNER EXCEPTION SOURCE: " & ex_Inner.Source & vbCrLf
            ex_Full_Inner &= "INNER EXCEPTION STACK: " & ex_Inner.StackTrace & vbCrLf & vbCrLf

            ex_Inner = ex_Inner.InnerException
            ' The count is checked after the entry is written, so at most ten entries are produced
            ' and a very deep or cyclic chain still ends.
            If intInnerException = 10 Then Exit While
        End While

        Return ex_Full_Inner

    End Function

End Module
