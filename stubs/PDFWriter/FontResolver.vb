' Stand-in for the dbAutoTrack.PDFWriter library: gives PDFsharp the machine's TrueType font
' files (it finds none by family name on its own). Faces are found by the family name and the
' bold/italic bits stored in each .ttf file.
Imports System.IO
Imports PdfSharp.Fonts

Namespace dbAutoTrack.PDFWriter

    ''' <summary>
    ''' Install scans the listed font folders once per process, under a lock on Faces. It reads each
    ''' .ttf file's family name and bold/italic bits and keeps the first file found for each family
    ''' and style, in sorted path order, skipping unreadable files. It then registers itself with
    ''' PDFsharp unless a resolver is already set. ResolveTypeface tries the asked style, then drops
    ''' italic, then bold, and flags the missing style for PDFsharp to simulate. StandardFamily
    ''' picks the first installed regular face from its preferred list.
    ''' </summary>
    Friend Class FontResolver
        Implements IFontResolver

        ' "family|bold|italic" (family in lower case) to the font file.
        Private Shared ReadOnly Faces As New Dictionary(Of String, String)
        Private Shared Installed As Boolean

        Friend Shared Sub Install()
            SyncLock Faces
                If Installed Then Return
                Installed = True
                Dim home As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
                For Each folder As String In {"/usr/share/fonts", "/usr/local/share/fonts", "/usr/share/wine/fonts",
                        Path.Combine(home, ".fonts"), Path.Combine(home, ".local/share/fonts"),
                        Environment.GetFolderPath(Environment.SpecialFolder.Fonts)}
                    If folder = String.Empty OrElse Not Directory.Exists(folder) Then Continue For
                    Dim files As String() = Directory.GetFiles(folder, "*", SearchOption.AllDirectories)
                    Array.Sort(files)
                    For Each file As String In files
                        If Path.GetExtension(file).ToLowerInvariant() <> ".ttf" Then Continue For
                        Try
                            AddFace(file)
                        Catch ex As Exception
                            ' Not a readable TrueType file: left out.
                        End Try
                    Next
                Next
                If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New FontResolver()
            End SyncLock
        End Sub

        ''' <summary>The installed family used for the standard font Helvetica.</summary>
        Friend Shared ReadOnly Property StandardFamily As String
            Get
                Install()
                For Each name As String In {"Liberation Sans", "Arial", "Nimbus Sans", "DejaVu Sans", "Tahoma"}
                    If Faces.ContainsKey(name.ToLowerInvariant() & "|False|False") Then Return name
                Next
                If Faces.Count > 0 Then Return Faces.Keys.First().Split("|"c)(0)
                Return "Helvetica"
            End Get
        End Property

        Private Shared Function ReadUInt16(ByVal r As BinaryReader) As Integer
            Return CInt(r.ReadByte()) * 256 + r.ReadByte()
        End Function

        Private Shared Sub AddFace(ByVal file As String)
            Using r As New BinaryReader(System.IO.File.OpenRead(file))
                Dim tables As New Dictionary(Of String, Long)
                r.BaseStream.Position = 4
                Dim count As Integer = ReadUInt16(r)
                For i As Integer = 0 To count - 1
                    r.BaseStream.Position = 12 + 16 * i
                    Dim tag As String = System.Text.Encoding.ASCII.GetString(r.ReadBytes(4))
                    r.ReadBytes(4)
                    tables(tag) = CLng(ReadUInt16(r)) * 65536 + ReadUInt16(r)
                Next
                If Not tables.ContainsKey("name") OrElse Not tables.ContainsKey("head") Then Return
                r.BaseStream.Position = tables("head") + 44
                Dim macStyle As Integer = ReadUInt16(r)
                Dim nameTable As Long = tables("name")
                r.BaseStream.Position = nameTable + 2
                Dim records As Integer = ReadUInt16(r)
                Dim strings As Long = nameTable + ReadUInt16(r)
                Dim family As String = Nothing, best As Integer = 0
                For i As Integer = 0 To records - 1
                    r.BaseStream.Position = nameTable + 6 + 12 * i
                    Dim platform As Integer = ReadUInt16(r), encoding As Integer = ReadUInt16(r), language As Integer = ReadUInt16(r)
                    Dim nameId As Integer = ReadUInt16(r), length As Integer = ReadUInt16(r), offset As Integer = ReadUInt16(r)
                    ' Windows English names first, then other Windows names, then Macintosh names.
                    Dim score As Integer = If(platform = 3, If(language = &H409, 3, 2), If(platform = 1, 1, 0))
                    If nameId = 1 AndAlso score > best Then
                        r.BaseStream.Position = strings + offset
                        Dim bytes As Byte() = r.ReadBytes(length)
                        family = If(platform = 3, System.Text.Encoding.BigEndianUnicode.GetString(bytes), System.Text.Encoding.ASCII.GetString(bytes))
                        best = score
                    End If
                Next
                If family Is Nothing Then Return
                Dim key As String = FaceKey(family, (macStyle And 1) <> 0, (macStyle And 2) <> 0)
                If Not Faces.ContainsKey(key) Then Faces(key) = file
            End Using
        End Sub

        Private Shared Function FaceKey(ByVal family As String, ByVal bold As Boolean, ByVal italic As Boolean) As String
            Return family.Trim().ToLowerInvariant() & "|" & bold.ToString() & "|" & italic.ToString()
        End Function

        ''' <summary>The face of the family with the asked style, or one PDFsharp makes bold or italic.</summary>
        Public Function ResolveTypeface(ByVal familyName As String, ByVal bold As Boolean, ByVal italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            For Each b As Boolean In {bold, False}
                For Each i As Boolean In {italic, False}
                    Dim file As String = Nothing
                    If Faces.TryGetValue(FaceKey(familyName, b, i), file) Then Return New FontResolverInfo(file, bold And Not b, italic And Not i)
                Next
            Next
            Return Nothing
        End Function

        Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes(faceName)
        End Function

    End Class

End Namespace
