Imports System.Drawing.Imaging

''' <summary>
''' Decoding and Word Shapes: generate from a word list, draw the worksheet and the answer key,
''' save and reopen. Needs a display (xvfb-run -a) and MONO_IOMAP=all under Mono.
''' </summary>
Public Class ActivityDecodingWordShapesTests

    ''' <summary>
    ''' Seven words, so each count check below expects 7. All are lower case and of mixed length,
    ''' and none contains a space.
    ''' </summary>
    Private Shared ReadOnly Words As String() = {"apple", "bridge", "yoga", "giraffe", "quiet", "kettle", "zebra"}

    ''' <summary>
    ''' Fills the activity in this order: printer and page settings, then the original layout, then
    ''' one word item per entry of Words, and only then Regenerate. By the time the layout is
    ''' rebuilt, ActivityWordlist already holds every word.
    ''' </summary>
    Private Shared Function Generate(ByVal activity As WordlistActivity) As WordlistActivity
        activity.SetPrinterAndPageSettings()
        activity.GenerateOriginal()
        For index As Integer = 0 To Words.Length - 1
            Dim item As New BaseWordItem
            ' Index follows the position in Words, and the clue is left empty, so each word is the
            ' only text an item carries.
            item.Index = index : item.Word = Words(index) : item.Clue = String.Empty
            ' Both flags are set on every item so that each word counts as chosen and as passing
            ' the filter. The tests expect one table cell per word.
            item.Selected = True : item.Filtered = True
            activity.ActivityWordlist.Add(item)
        Next
        activity.Regenerate()
        Return activity
    End Function

    ''' <summary>
    ''' Draws page 0 at scale 1 from origin 0,0 onto an 850 by 1200 bitmap and returns PNG bytes, so
    ''' two drawings can be compared byte for byte. drawKey chooses the answer key over the
    ''' worksheet.
    ''' </summary>
    Private Shared Function Render(ByVal activity As Activity, ByVal drawKey As Boolean) As Byte()
        Using image As New Bitmap(850, 1200), stream As New MemoryStream
            Using graphics As Graphics = Graphics.FromImage(image)
                activity.PageDraw(activity.Pages(0), graphics, 0, 0, 1.0F, drawKey, False)
            End Using
            image.Save(stream, ImageFormat.Png)
            Return stream.ToArray
        End Using
    End Function

    ''' <summary>
    ''' Saves, then reopens the file as FormWorkspace.LoadActivity does. The file names the
    ''' application that wrote it, here the test host, so that name is set to the program's.
    ''' </summary>
    Private Shared Function SaveAndReopen(ByVal activity As Activity, ByVal reopened As Activity) As Activity
        ' A new GUID name in the temp folder keeps separate runs from sharing a file. The Finally
        ' block deletes it whether or not a step fails.
        Dim filePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".vwf")
        Try
            Assert.True(activity.SaveDocument(filePath, False))
            Dim document As New Xml.XmlDocument
            document.Load(filePath)
            ' The saved file must contain an Application element; otherwise this line fails before
            ' the reopen.
            document.GetElementsByTagName("Application")(0).InnerText = "Vocabulary Worksheet Factory 4"
            document.Save(filePath)
            ' Initiate receives the saved path, and GenerateFromFile then rebuilds the activity
            ' from that file instead of from the word list.
            reopened.Initiate(filePath, 4)
            reopened.GenerateFromFile()
            Return reopened
        Finally
            File.Delete(filePath)
        End Try
    End Function

    <Fact>
    Public Sub DecodingGeneratesDrawsAndReopens()
        ' Generate returns the object it was given, so this cast gets back the same
        ' DecodingActivity.
        Dim activity As DecodingActivity = CType(Generate(New DecodingActivity), DecodingActivity)
        Assert.Equal(Words.Length, activity.ActivityDataTable.Cells.Count)
        Dim coded As String = activity.ActivityDataTable.Cells(0).Labels("question").Text
        ' Spaces are removed from the coded question before the comparison. A question that only
        ' spaced out the answer would therefore still fail.
        Assert.NotEqual(activity.ActivityDataTable.Cells(0).Labels("answer").Text, coded.Replace(" ", ""))
        Dim worksheet As Byte() = Render(activity, False)
        ' The key has to draw something the worksheet does not; otherwise the two PNG byte arrays
        ' would be equal.
        Assert.NotEqual(worksheet, Render(activity, True))

        ' The reopened copy must keep the cell count, the exact coded text of cell 0 and an
        ' identical worksheet drawing. The coding is therefore read back from the file, not made
        ' afresh.
        Dim reopened As Activity = SaveAndReopen(activity, New DecodingActivity)
        Assert.Equal(Words.Length, reopened.ActivityDataTable.Cells.Count)
        Assert.Equal(coded, reopened.ActivityDataTable.Cells(0).Labels("question").Text)
        Assert.Equal(worksheet, Render(reopened, False))
    End Sub

    <Fact>
    Public Sub WordShapesGeneratesDrawsAndReopens()
        Dim activity As WordlistActivity = Generate(New WordShapesActivity)
        Assert.Equal(Words.Length, activity.ActivityDataTable.Cells.Count)
        ' Word Shapes also fills a word bank with exactly one entry per word.
        Assert.Equal(Words.Length, activity.WordBankList.Count)
        Dim worksheet As Byte() = Render(activity, False)
        Assert.NotEqual(worksheet, Render(activity, True))

        Dim reopened As Activity = SaveAndReopen(activity, New WordShapesActivity)
        Assert.Equal(Words.Length, reopened.ActivityDataTable.Cells.Count)
        ' After reopening, only the cell count and the worksheet pixels are compared; no label
        ' text is checked for this activity.
        Assert.Equal(worksheet, Render(reopened, False))
    End Sub

End Class
