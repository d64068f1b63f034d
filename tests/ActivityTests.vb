Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Each activity type, created by name as FormWorkspace does, generates a worksheet from a sample
''' data file and draws it; the answer key differs from the worksheet. Decoding and Word Shapes
''' are in ActivityDecodingWordShapesTests. Needs a display (xvfb-run -a) and MONO_IOMAP=all.
''' </summary>
Public Class ActivityTests

    <Theory>
    <InlineData("Alphabetical Order", "Word Lists", "Weather.vwl")>
    <InlineData("Alphabet Soup", "Word Lists", "Weather.vwl")>
    <InlineData("Crossword", "Word Lists", "Weather.vwl")>
    <InlineData("Framework", "Word Lists", "Weather.vwl")>
    <InlineData("Hidden Letters", "Word Lists", "Weather.vwl")>
    <InlineData("Lined", "Word Lists", "Weather.vwl")>
    <InlineData("Magic Square", "Word Lists", "Glaciation.vwl")>
    <InlineData("Matching", "Word Lists", "Weather.vwl")>
    <InlineData("Missing Letters", "Word Lists", "Weather.vwl")>
    <InlineData("Multiple Choice", "Word Lists", "Weather.vwl")>
    <InlineData("Secret Trails", "Word Lists", "Weather.vwl")>
    <InlineData("Spelling Challenge", "Word Lists", "Weather.vwl")>
    <InlineData("Study Sheet", "Word Lists", "Weather.vwl")>
    <InlineData("Spiral", "Word Lists", "Weather.vwl")>
    <InlineData("Word Jumbles", "Word Lists", "Weather.vwl")>
    <InlineData("Word Links", "Word Lists", "Weather.vwl")>
    <InlineData("Word Search", "Word Lists", "Weather.vwl")>
    <InlineData("Cloze", "Text Files", "The Hare and the Tortoise.rtf")>
    <InlineData("Cryptogram", "Text Files", "The Hare and the Tortoise.rtf")>
    <InlineData("Dictation", "Text Files", "The Hare and the Tortoise.rtf")>
    <InlineData("Missing Letters in Text", "Text Files", "The Hare and the Tortoise.rtf")>
    <InlineData("Punctuation", "Text Files", "The Hare and the Tortoise.rtf")>
    <InlineData("Spelling Quest", "Text Files", "The Hare and the Tortoise.rtf")>
    <InlineData("Mixed-Up Text", "Text Files", "The Hare and the Tortoise.rtf")>
    <InlineData("Word Counts", "Text Files", "The Hare and the Tortoise.rtf")>
    <InlineData("Missing Words", "Sentence Collections", "Sentences 1.vsc")>
    <InlineData("Scrambled Sentences", "Sentence Collections", "Sentences 1.vsc")>
    <InlineData("Sentence Finishers", "Sentence Collections", "Sentences 1.vsc")>
    <InlineData("Short Answer", "Sentence Collections", "Sentences 1.vsc")>
    <InlineData("Spelling Hunt", "Sentence Collections", "Sentences 1.vsc")>
    <InlineData("Letter Patterns", "", "")>
    Public Sub ActivityGeneratesWorksheetAndKeyFromData(ByVal activityName As String, ByVal folder As String, ByVal fileName As String)
        Dim blank As Byte() = Nothing, worksheet As Byte() = Nothing, key As Byte() = Nothing
        Dim messages As List(Of String) = RunWithMessageBoxes(
            Sub()
                Dim activity As Activity = Generate(activityName, folder, fileName, Sub(generated) blank = Render(generated, False))
                ' Cloze removes words only through its editor (the grid's Cloze Editor button).
                If TypeOf activity Is ClozeActivity Then
                    activity.GetType.GetMethod("OnEdit", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(activity,
                        New Object() {Nothing, New Events.EditEventArgs(PropertyIdEnumeration.EditButton)})
                End If
                worksheet = Render(activity, False)
                key = Render(activity, True)
                activity.Dispose()
            End Sub,
            Function(editor As Form) As Boolean
                Dim cloze As ClozeEditor = TryCast(editor, ClozeEditor)
                If cloze Is Nothing Then Return False
                cloze.ComboBoxIncrements.Text = "5"
                cloze.ButtonApply.PerformClick()
                cloze.DialogResult = DialogResult.OK
                Return True
            End Function)
        ' Random letters may spell a listed bad word, which the program then reports.
        Assert.Empty(messages.Where(Function(m) Not m.Contains("bad word")))
        Assert.False(blank.SequenceEqual(worksheet), "The data file drew nothing on the worksheet.")
        ' These ask for the pupil's own words, so the key has nothing to add.
        Dim noAnswers As Boolean = {"Lined", "Short Answer", "Study Sheet"}.Contains(activityName)
        Assert.True(noAnswers = worksheet.SequenceEqual(key), "The key is the worksheet, or differs from it with no answers to show.")
    End Sub

    ''' <summary>
    ''' Creates the activity by name as FormWorkspace.LoadActivity does (GetNewActivity, Initiate,
    ''' GenerateOriginal), then loads the sample data file from the display's list as the wizard
    ''' does, which regenerates it. With no folder (Letter Patterns) it regenerates directly.
    ''' </summary>
    Friend Shared Function Generate(ByVal activityName As String, ByVal folder As String, ByVal fileName As String,
                                    Optional ByVal beforeData As Action(Of Activity) = Nothing) As Activity
        Dim method As MethodInfo = GetType(FormWorkspace).GetMethod("GetNewActivity", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim activity As Activity = CType(method.Invoke(Nothing, New Object() {activityName}), Activity)
        Assert.NotNull(activity)
        activity.Initiate()
        activity.GenerateOriginal()
        If beforeData IsNot Nothing Then beforeData(activity)
        If folder = String.Empty Then
            activity.Regenerate()
        Else
            CObj(activity).Display.ShowFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, folder))
            activity.SelectDataFile(fileName)
        End If
        Return activity
    End Function

    Friend Shared Function Render(ByVal activity As Activity, ByVal drawKey As Boolean) As Byte()
        Using image As New Bitmap(850, 1200), stream As New MemoryStream
            Using graphics As Graphics = Graphics.FromImage(image)
                activity.PageDraw(activity.Pages(0), graphics, 0, 0, 1.0F, drawKey, False)
            End Using
            image.Save(stream, ImageFormat.Png)
            Return stream.ToArray
        End Using
    End Function

    ''' <summary>
    ''' The sample quotation and riddle file beside the tests. Worksheets made without the program's
    ''' start take it, whether or not the user's folder holds the samples yet (the program places
    ''' them there on its first start); with no file, Initiate waits on a message box.
    ''' </summary>
    Friend Shared ReadOnly SampleEpigraphsFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Epigraph Collections", "riddles.vqr")

    ''' <summary>
    ''' Runs job on its own thread; each modal window that answer does not take is closed and its
    ''' text returned. The epigraph file is the sample one, so Initiate finds a quotation. The program's
    ''' error window fails the job.
    ''' </summary>
    Friend Shared Function RunWithMessageBoxes(ByVal job As Action, Optional ByVal answer As Func(Of Form, Boolean) = Nothing) As List(Of String)
        MySettings.AppSettings.EpigraphsFile = SampleEpigraphsFile
        Dim messages As New List(Of String)
        Dim failure As Exception = Nothing
        Dim unexpected As String = Nothing
        Dim worker As New Thread(
            Sub()
                Using timer As New System.Windows.Forms.Timer With {.Interval = 100}
                    AddHandler timer.Tick,
                        Sub()
                            For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible AndAlso Not f.InvokeRequired).ToList
                                If answer IsNot Nothing AndAlso answer(box) Then Continue For
                                If TypeOf box Is FormExceptions Then unexpected = UiJobTestBase.ErrorWindowText(CType(box, FormExceptions))
                                Dim field As FieldInfo = box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                messages.Add(If(field Is Nothing, box.Text, CStr(field.GetValue(box))))
                                box.DialogResult = DialogResult.OK
                            Next
                        End Sub
                    timer.Start()
                    Try
                        job()
                    Catch ex As Exception
                        failure = ex
                    End Try
                End Using
            End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        Assert.True(worker.Join(60000), "The job did not end.")
        Assert.True(unexpected Is Nothing, unexpected)
        If failure IsNot Nothing Then Throw New Exception(failure.ToString, failure)
        Return messages
    End Function

End Class
