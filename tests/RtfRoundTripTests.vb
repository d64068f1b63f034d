Imports System.Reflection

''' <summary>
''' A text activity's worksheet saved and reopened through FormWorkspace.OpenDocument keeps its
''' text and formatting, though Mono's RichTextBox writes and reads the RTF that holds them
''' (RichTextUtilities.ConvertMonoRtf). Needs a display (xvfb-run -a) and MONO_IOMAP=all.
''' </summary>
Public Class RtfRoundTripTests

    Private Shared Sub GenerateAndReopen(ByVal activityName As String, ByVal check As Action(Of Activity, Activity))
        Dim filePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".vws")
        Dim messages As List(Of String) = ActivityTests.RunWithMessageBoxes(
            Sub()
                Dim activity As Activity = ActivityTests.Generate(activityName, "Text Files", "The Hare and the Tortoise.rtf")
                Assert.True(activity.SaveDocument(filePath, False))
                Using workspace As New FormWorkspace
                    workspace.OpenDocument(filePath)
                    check(activity, workspace.ActiveActivity)
                End Using
            End Sub)
        File.Delete(filePath)
        Assert.Empty(messages.Where(Function(m) Not m.Contains("bad word")))
    End Sub

    Private Shared Function Field(Of T)(ByVal activity As Activity, ByVal name As String) As T
        Return CType(activity.GetType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(activity), T)
    End Function

    ''' <summary>The "•" blanks were read back as " 22". The key is not compared: Mono reads a red
    ''' letter standing alone, with more text after it on the line, in the format of the text before it.</summary>
    <Fact>
    Public Sub MissingLettersInTextWorksheetKeepsItsBlanks()
        GenerateAndReopen("Missing Letters in Text",
            Sub(activity, reopened)
                Dim text As String = Field(Of RichText)(activity, "m_WorksheetRichText").AcquireText
                Assert.Contains(CStr(ChrW(8226)), text)
                Assert.Equal(text, Field(Of RichText)(reopened, "m_WorksheetRichText").AcquireText)
                Assert.Equal(ActivityTests.Render(activity, False), ActivityTests.Render(reopened, False))
            End Sub)
    End Sub

    ''' <summary>Each sentence came back in the colour and font of its first (white label) character,
    ''' ending in a line break. Underlined (the answer blank) is not compared: Mono's RichTextBox
    ''' does not keep SelectionProtected, which carries it.</summary>
    <Fact>
    Public Sub MixedUpTextWorksheetKeepsItsSentences()
        GenerateAndReopen("Mixed-Up Text",
            Sub(activity, reopened)
                Dim describe As Func(Of Activity, List(Of String)) =
                    Function(a) Field(Of RichTextParagraphCollection)(a, "m_ParagraphsWorksheet").SelectMany(Function(p) p.Sentences).
                        Select(Function(s) String.Join("", s.Characters.Select(Function(c) c.Text & c.Color.ToArgb & c.Font.Size & c.Font.Style.ToString))).ToList
                Assert.Equal(describe(activity), describe(reopened))
            End Sub)
    End Sub

End Class
