#Region " Namespace Imports "

Imports System.IO
Imports System.Xml

#End Region

Friend Module FolderFileUtilities

#Region " Documents "

    Public Function AcquireZallaLornologiesDocumentsPath() As String

        Dim strZallaLornologiesPath As String = String.Empty
        Dim strDocumentsPath As String = String.Empty
        Try
            strDocumentsPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Catch ex As ArgumentException
            Return String.Empty
        End Try
        strZallaLornologiesPath = strDocumentsPath & "\Schoolhouse Technologies"
        If DirectoryExists(strZallaLornologiesPath) <> String.Empty Then Return String.Empty

        Return strZallaLornologiesPath

    End Function

#End Region

#Region " Application Data "

    Public Function AcquireApplicationDataFolder() As String

        Dim strApplicationDataPath As String = String.Empty
        Dim strDataPath As String = String.Empty
        Try
            strDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Catch ex As ArgumentException
            Return String.Empty
        End Try
        strApplicationDataPath = strDataPath & "\Schoolhouse Technologies\Vocabulary Worksheet Factory 4"
        If DirectoryExists(strApplicationDataPath) <> String.Empty Then Return String.Empty

        Return strApplicationDataPath

    End Function

#End Region

#Region " Text Files "

    Public Function AcquireTextFilesFolder() As String

        Dim sTextFilesPath As String = MySettings.AppSettings.TextFilesFolder
        If sTextFilesPath = String.Empty Then sTextFilesPath = AcquireZallaLornologiesDocumentsPath() & "\Text Files"
        If DirectoryExists(sTextFilesPath) <> String.Empty Then Return String.Empty
        MySettings.AppSettings.TextFilesFolder = sTextFilesPath

        Return sTextFilesPath

    End Function

    Public Sub RefreshTextFilesFolder()

        Dim sTextFilesPath As String = AcquireTextFilesFolder()
        Dim startupTextFilesPath As String = Application.StartupPath & "\Text Files"
        If Not Directory.Exists(startupTextFilesPath) Then Exit Sub
        PlaceFiles(startupTextFilesPath, sTextFilesPath, ".rtf")

    End Sub

#End Region

#Region " Sentence Collections "

    Public Function AcquireSentenceCollectionsFolder() As String

        Dim sSentenceCollectionsPath As String = MySettings.AppSettings.SentenceCollectionsFolder
        If sSentenceCollectionsPath = String.Empty Then sSentenceCollectionsPath = AcquireZallaLornologiesDocumentsPath() & "\Sentence Collections"
        If DirectoryExists(sSentenceCollectionsPath) <> String.Empty Then Return String.Empty
        MySettings.AppSettings.SentenceCollectionsFolder = sSentenceCollectionsPath

        Return sSentenceCollectionsPath

    End Function

    Public Sub RefreshSentenceCollectionsFolder()

        Dim sSentenceCollectionsPath As String = AcquireSentenceCollectionsFolder()
        Dim startupSentenceCollectionsPath As String = Application.StartupPath & "\Sentence Collections"
        If Not Directory.Exists(startupSentenceCollectionsPath) Then Exit Sub
        PlaceFiles(startupSentenceCollectionsPath, sSentenceCollectionsPath, ".vsc")

    End Sub

#End Region

#Region " Wordlists "

    Public Function AcquireWordlistsFolder() As String

        Dim sWordlistsPath As String = MySettings.AppSettings.WordlistsFolder
        If sWordlistsPath = String.Empty Then sWordlistsPath = AcquireZallaLornologiesDocumentsPath() & "\Word Lists"
        If DirectoryExists(sWordlistsPath) <> String.Empty Then Return String.Empty
        MySettings.AppSettings.WordlistsFolder = sWordlistsPath

        Return sWordlistsPath

    End Function

    Public Sub RefreshWordlistsFolder()

        Dim sWordlistsPath As String = AcquireWordlistsFolder()
        Dim startupWordlistsPath As String = Application.StartupPath & "\Word Lists"
        If Not Directory.Exists(startupWordlistsPath) Then Exit Sub
        PlaceFiles(startupWordlistsPath, sWordlistsPath, ".vwl")

    End Sub

#End Region

#Region " Worksheets "

    Public Function AcquireWorksheetsFolder() As String

        Dim sWorksheetsPath As String = MySettings.AppSettings.WorksheetsFolder
        If sWorksheetsPath = String.Empty Then sWorksheetsPath = AcquireZallaLornologiesDocumentsPath() & "\Worksheets"
        If DirectoryExists(sWorksheetsPath) <> String.Empty Then Return String.Empty
        MySettings.AppSettings.WorksheetsFolder = sWorksheetsPath

        Return sWorksheetsPath

    End Function

#End Region

#Region " Export "

    Public Function AcquireExportFolder() As String

        Dim sExportPath As String = MySettings.AppSettings.ExportFolder
        If sExportPath = String.Empty Then sExportPath = AcquireZallaLornologiesDocumentsPath() & "\Worksheets"
        If DirectoryExists(sExportPath) <> String.Empty Then Return String.Empty
        MySettings.AppSettings.ExportFolder = sExportPath

        Return sExportPath

    End Function

#End Region

#Region " Epigraphs "

    Public Function AcquireEpigraphsFolder() As String

        Dim sEpigraphsPath As String = MySettings.AppSettings.EpigraphsFolder
        If sEpigraphsPath = String.Empty Then sEpigraphsPath = AcquireZallaLornologiesDocumentsPath() & "\Epigraph Collections"
        If DirectoryExists(sEpigraphsPath) <> String.Empty Then Return String.Empty
        MySettings.AppSettings.EpigraphsFolder = sEpigraphsPath

        Return sEpigraphsPath

    End Function

    Public Function AcquireEpigraphsFilePath() As String

        ' check that the epigraph file exists
        Dim sEpigraphsFilePath As String = MySettings.AppSettings.EpigraphsFile
        If sEpigraphsFilePath = String.Empty Then
            sEpigraphsFilePath = AcquireEpigraphsFolder() & "\riddles.vqr"
        Else
            If Not File.Exists(sEpigraphsFilePath) Then sEpigraphsFilePath = AcquireEpigraphsFolder() & "\riddles.vqr"
        End If
        If Not File.Exists(sEpigraphsFilePath) Then Return String.Empty
        MySettings.AppSettings.EpigraphsFile = sEpigraphsFilePath

        Return sEpigraphsFilePath

    End Function

    Public Sub RefreshEpigraphsFolder()

        Dim sEpigraphsFolder As String = AcquireEpigraphsFolder()
        Dim startupEpigraphsFolder As String = Application.StartupPath & "\Epigraph Collections"
        If Not Directory.Exists(startupEpigraphsFolder) Then Exit Sub
        PlaceFiles(startupEpigraphsFolder, sEpigraphsFolder, ".vqr")

    End Sub

#End Region

#Region " Clipart "

    Public Function AcquireClipartFolder() As String

        ' check that the clipart folder exists
        Dim sPath As String = MySettings.AppSettings.ClipartFolder
        If sPath = String.Empty Then sPath = Application.StartupPath & "\Clipart"
        If Not Directory.Exists(sPath) Then
            sPath = Application.StartupPath & "\Clipart"
            If Not Directory.Exists(sPath) Then Utilities.ShowWarningMessage(My.Resources.MessageClipartFolderNotFound)
        End If
        MySettings.AppSettings.ClipartFolder = sPath

        Return sPath

    End Function

#End Region

#Region " Generic "

    Public Function PlaceFiles(ByVal sourceDir As String, ByVal destinationDir As String, ByVal extension As String) As Boolean

        ' confirm that we have a source directory of files
        If Not Directory.Exists(sourceDir) Then Return False

        ' confirm that we have a destination directory that is available
        If DirectoryExists(destinationDir) <> String.Empty Then Return False

        ' get file names of source directory files with correct extension
        Dim aFileNames As String() = GetFileNames(sourceDir, extension)
        If aFileNames Is Nothing OrElse aFileNames.Length = 0 Then Return True

        ' copy source directory files to the destination directory if they don't already exist
        Dim sSource As String
        Dim sDestination As String
        For i As Integer = 0 To aFileNames.Length - 1
            sSource = sourceDir & "\" & aFileNames(i)
            sDestination = destinationDir & "\" & aFileNames(i)
            If Not File.Exists(sDestination) Then
                Try
                    File.Copy(sSource, sDestination)
                Catch ex As UnauthorizedAccessException
                Catch ex As ArgumentNullException
                Catch ex As ArgumentException
                Catch ex As PathTooLongException
                Catch ex As DirectoryNotFoundException
                Catch ex As FileNotFoundException
                Catch ex As IOException
                Catch ex As NotSupportedException
                End Try
            End If
        Next

        ' return successful completion
        Return True

    End Function

    Public Function GetFileNames(ByVal directory As String, ByVal extension As String) As String()

        ' populate a list of file names of a certain extension in a directory
        Dim di As DirectoryInfo = New DirectoryInfo(directory)
        Dim fia As FileInfo() = Nothing
        Try
            fia = di.GetFiles
        Catch ex As ArgumentNullException
            Return Nothing
        Catch ex As DirectoryNotFoundException
            Return Nothing
        Catch ex As Security.SecurityException
            Return Nothing
        Catch ex As NotSupportedException
            Return Nothing
        End Try

        ' create the filenames array of all the file names of a certain extension in a given directory
        Dim sFileNames As String() = Nothing
        Dim iIndex As Integer
        For Each fi As FileInfo In fia
            If fi.Extension = extension Then
                ReDim Preserve sFileNames(iIndex)
                sFileNames(iIndex) = fi.Name.Substring(0, fi.Name.Length - 4) & extension
                iIndex += 1
            End If
        Next

        ' return the array of file names of a certain extension in a directory
        Return sFileNames

    End Function

    Public Function WordlistFromFile(ByVal filePath As String) As BaseWordlistCollection

        ' check that we have a filepath
        If Not File.Exists(filePath) Then Return Nothing

        ' create a base word item collection to hold the final deck of words
        Dim bwic As New BaseWordlistCollection

        ' get the word list collection from a file
        Dim alWordListCollection As ArrayList = XmlUtilities.GetWordListCollection(filePath)
        If alWordListCollection Is Nothing Then Return Nothing

        ' otherwise add the base word item details to the word item collection
        Dim alWordItem As ArrayList
        Dim bwi As BaseWordItem
        For i As Integer = 0 To alWordListCollection.Count - 1
            alWordItem = CType(alWordListCollection(i), ArrayList)
            bwi = New BaseWordItem
            bwi.Word = CType(alWordItem(0), String).Trim
            bwi.Level = CType(alWordItem(1), String).Trim
            bwi.Classification = CType(alWordItem(2), String).Trim
            bwi.Clue = CType(alWordItem(3), String).Trim

            ' cause each one to be selected and included at first
            bwi.Selected = True
            bwi.Filtered = True
            bwi.Index = i

            ' add the word item to the collection
            bwic.Add(bwi)
        Next

        Return bwic

    End Function

    Public Function DirectoryExists(ByVal directoryPath As String) As String

        ' try to create the directory if it doesn't exist
        Dim sCreateDirectoryError As String = String.Empty
        If Not Directory.Exists(directoryPath) Then
            Try
                Directory.CreateDirectory(directoryPath)
            Catch ex As UnauthorizedAccessException
                sCreateDirectoryError = ex.Message
            Catch ex As NotSupportedException
                sCreateDirectoryError = ex.Message
            Catch ex As ArgumentNullException
                sCreateDirectoryError = ex.Message
            Catch ex As ArgumentException
                sCreateDirectoryError = ex.Message
            Catch ex As PathTooLongException
                sCreateDirectoryError = ex.Message
            Catch ex As DirectoryNotFoundException
                sCreateDirectoryError = ex.Message
            Catch ex As IOException
                sCreateDirectoryError = ex.Message
            End Try
        End If

        ' return the error message, empty if the directory exists
        Return sCreateDirectoryError

    End Function

    Public Function OpenFileStreamReadOnly(ByVal filePath As String, ByVal noErrorMessage As Boolean) As FileStream

        ' create and open a file stream for reading
        Dim doesFileStreamExist As FileStream = Nothing
        Try
            doesFileStreamExist = File.Open(filePath, FileMode.Open, FileAccess.Read, FileShare.None)
        Catch ex As ArgumentNullException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeOpened & " " & ex.Message)
        Catch ex As ArgumentOutOfRangeException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeOpened & " " & ex.Message)
        Catch ex As ArgumentException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeOpened & " " & ex.Message)
        Catch ex As UnauthorizedAccessException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeOpened & " " & ex.Message)
        Catch ex As NotSupportedException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeOpened & " " & ex.Message)
        Catch ex As DirectoryNotFoundException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeOpened & " " & ex.Message)
        Catch ex As PathTooLongException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeOpened & " " & ex.Message)
        Catch ex As FileNotFoundException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeOpened & " " & ex.Message)
        Catch ex As IOException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeOpened & " " & ex.Message)
        End Try
        Return doesFileStreamExist

    End Function

    Public Function OpenFileStreamWrite(ByVal filePath As String, ByVal noErrorMessage As Boolean) As FileStream

        ' create and open a file stream for writing
        Dim doesFileStreamExist As FileStream = Nothing
        Try
            doesFileStreamExist = New FileStream(filePath, FileMode.Create, FileAccess.Write)
        Catch ex As ArgumentNullException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
        Catch ex As ArgumentOutOfRangeException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
        Catch ex As ArgumentException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
        Catch ex As UnauthorizedAccessException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
        Catch ex As NotSupportedException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
        Catch ex As DirectoryNotFoundException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
        Catch ex As PathTooLongException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
        Catch ex As FileNotFoundException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
        Catch ex As IOException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
        End Try
        Return doesFileStreamExist

    End Function

    Public Function OpenStreamReader(ByVal filePath As String, ByVal noErrorMessage As Boolean) As StreamReader

        ' open a stream reader
        Dim doesStreamReaderExist As StreamReader = Nothing
        Try
            doesStreamReaderExist = New StreamReader(filePath)
        Catch ex As ArgumentNullException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As ArgumentException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As NotSupportedException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As DirectoryNotFoundException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As FileNotFoundException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As IOException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As UnauthorizedAccessException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        End Try
        Return doesStreamReaderExist

    End Function

    Public Function OpenStreamWriter(ByVal filePath As String, ByVal noErrorMessage As Boolean) As StreamWriter

        ' open a stream writer
        Dim doesStreamWriterExist As StreamWriter = Nothing
        Try
            doesStreamWriterExist = New StreamWriter(filePath)
        Catch ex As ArgumentNullException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As ArgumentException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As NotSupportedException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As DirectoryNotFoundException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As FileNotFoundException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As IOException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        Catch ex As UnauthorizedAccessException
            If Not noErrorMessage Then Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeAccessed & " " & ex.Message)
        End Try
        Return doesStreamWriterExist

    End Function

    Public Function GetNewXmlTextWriter(ByVal fs As FileStream) As XmlTextWriter

        ' return nothing on invalid parameter
        If fs Is Nothing Then Return Nothing

        ' open an Xml Text writer
        Dim xtw As XmlTextWriter = Nothing
        Try
            xtw = New XmlTextWriter(fs, System.Text.Encoding.Unicode)
        Catch ex As ArgumentNullException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
            Return Nothing
        Catch ex As ArgumentException
            Utilities.ShowWarningMessage(My.Resources.MessageFileCannotBeSaved & " " & ex.Message)
            Return Nothing
        End Try

        With xtw

            ' set XML formatting of the document
            .Formatting = Formatting.Indented

            ' set the XML indentation to 4
            .Indentation = 4

            ' write the start of the document
            .WriteStartDocument()

            ' write the company website comment
            .WriteComment(My.Resources.TextCompanyWebsite)

            ' write the company email comment
            .WriteComment(My.Resources.TextCompanyEmail)

            ' write the do not edit this file warning
            .WriteComment(My.Resources.MessageXMLWarning)

        End With

        ' return the xml text writer
        Return xtw

    End Function

    Public Function DeleteFile(ByVal filePath As String) As Boolean

        ' if the file exists, delete it
        Try
            File.Delete(filePath)
        Catch ex As UnauthorizedAccessException
            Utilities.ShowErrorMessage("File could not be deleted. Reason: " & ex.Message)
            Return False
        Catch ex As ArgumentNullException
            Utilities.ShowErrorMessage("File could not be deleted. Reason: " & ex.Message)
            Return False
        Catch ex As ArgumentException
            Utilities.ShowErrorMessage("File could not be deleted. Reason: " & ex.Message)
            Return False
        Catch ex As DirectoryNotFoundException
            Utilities.ShowErrorMessage("File could not be deleted. Reason: " & ex.Message)
            Return False
        Catch ex As NotSupportedException
            Utilities.ShowErrorMessage("File could not be deleted. Reason: " & ex.Message)
            Return False
        Catch ex As PathTooLongException
            Utilities.ShowErrorMessage("File could not be deleted. Reason: " & ex.Message)
            Return False
        Catch ex As IOException
            Utilities.ShowErrorMessage("File could not be deleted. Reason: " & ex.Message)
            Return False
        End Try

        Return True

    End Function

#End Region

End Module
