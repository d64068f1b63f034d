' ========================================
'   NAMESPACE
' ========================================
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Xml

' ##########################################################
' ##
' ##   Xml Utilities        
' ##
' ##########################################################

Public Module XmlUtilities

#Region " NetVersion "

    ''' <summary>
    '''   Write the properties to xml
    ''' </summary>
    Public Function WriteProperties(ByVal writer As Xml.XmlTextWriter, ByVal properties As Object, ByVal prefix As String) As Xml.XmlTextWriter
        ' Each browsable property of properties is written as one property element under a root
        ' element, and ReadProperties on the same prefix reads it back. A null writer comes back
        ' as Nothing, and a null properties object returns the writer with nothing written.
        Dim vimg As Image = Nothing
        Dim vfont As Font = Nothing
        Dim dColor As New Color
        Dim vColor As Color
        Dim p As System.Reflection.PropertyInfo
        If writer Is Nothing Then Return writer
        If properties Is Nothing Then Return writer

        Try

            Dim propertyType As String = String.Empty
            Try
                ' The two-argument overload takes a local name and a namespace, so prefix becomes
                ' the root element's local name. ReadProperties searches for that same local name
                ' and namespace, so both sides must pass the same prefix.
                writer.WriteStartElement(prefix, "Schoolhouse Technologies")
            Catch ex As InvalidOperationException
                ' The writer throws InvalidOperationException when its state does not allow an
                ' element here. The writer is then returned with nothing written.
                Return writer
            End Try

            For Each p In properties.GetType.GetProperties
                If Utilities.IsBrowsable(p) Then
                    propertyType = p.PropertyType.Name
                    ' Dispatch uses the short type name only, so any type whose Name matches one
                    ' of these cases takes that branch, whatever its namespace.
                    Select Case propertyType
                        Case NameOf(Image)
                            ' Attributes are written in the order name, type, value.
                            ' ReadProperties reads them by position (first and third), so this
                            ' order must not change.
                            writer.WriteStartElement("property")
                            writer.WriteAttributeString("name", p.Name)
                            writer.WriteAttributeString("type", p.PropertyType.Name)
                            vimg = CType(p.GetValue(properties, Nothing), Image)
                            ' An image that is Nothing, or cannot be saved as PNG, is stored as an
                            ' empty value string. ImageFromBase64String turns that back into
                            ' Nothing.
                            writer.WriteAttributeString("value", ImageToBase64String(vimg))
                            writer.WriteEndElement()

                        Case NameOf(Font)
                            writer.WriteStartElement("property")
                            writer.WriteAttributeString("name", p.Name)
                            writer.WriteAttributeString("type", p.PropertyType.Name)
                            vfont = CType(p.GetValue(properties, Nothing), Font)
                            ' SerializeFontObject returns an empty string on failure.
                            ' DeserializeFontObject turns that into its fallback font.
                            writer.WriteAttributeString("value", SerializeFontObject(vfont))
                            writer.WriteEndElement()

                        Case NameOf(Color)
                            writer.WriteStartElement("property")
                            writer.WriteAttributeString("name", p.Name)
                            writer.WriteAttributeString("type", p.PropertyType.Name)
                            vColor = CType(p.GetValue(properties, Nothing), Color)
                            dColor = vColor
                            writer.WriteAttributeString("value", SerializeColorObject(dColor))
                            writer.WriteEndElement()

                        ' Booleans are stored as text, for example "True", which CBool parses on
                        ' reading.
                        Case NameOf([String]), NameOf([Int32]), NameOf([Int64]), NameOf([Boolean])
                            writer.WriteStartElement("property")
                            writer.WriteAttributeString("name", p.Name)
                            writer.WriteAttributeString("type", p.PropertyType.Name)
                            writer.WriteAttributeString("value", CStr(p.GetValue(properties, Nothing)))
                            writer.WriteEndElement()

                        Case NameOf([Decimal]), NameOf([Single]), NameOf([Double])
                            If p.Name = "Zoom" Then
                            End If
                            writer.WriteStartElement("property")
                            writer.WriteAttributeString("name", p.Name)
                            writer.WriteAttributeString("type", p.PropertyType.Name)
                            writer.WriteAttributeString("value", CStr(p.GetValue(properties, Nothing)))
                            writer.WriteEndElement()

                        Case Else
                            ' Enum values are written with CStr. The reader converts them back
                            ' with CInt, so the stored text must parse as an integer. Types that
                            ' match no case and are not enums are not written at all.
                            If p.PropertyType.IsEnum Then
                                writer.WriteStartElement("property")
                                writer.WriteAttributeString("name", p.Name)
                                writer.WriteAttributeString("type", p.PropertyType.Name)
                                writer.WriteAttributeString("value", CStr(p.GetValue(properties, Nothing)))
                                writer.WriteEndElement()
                            End If

                    End Select
                End If
            Next

            ' End root element
            writer.WriteEndElement()

        Catch ex As System.IO.IOException
            ' Only IOException is caught here. Either way the writer is returned, so the caller
            ' can keep using it.
            Utilities.ShowErrorMessage(ex.Message)
        End Try

        Return writer

    End Function

    ''' <summary>
    '''   Read the properties from the iterator
    ''' </summary>
    Public Sub ReadProperties(ByVal iterator As XPath.XPathNodeIterator, ByVal properties As Object, ByVal prefix As String)
        ' Mirrors WriteProperties: it finds the root element named by prefix and assigns each
        ' child property element's value back onto the matching property of properties, by
        ' reflection.
        If iterator Is Nothing Then Throw New ArgumentNullException("iterator")
        If properties Is Nothing Then Throw New ArgumentNullException("properties")

        Dim nodes As XPath.XPathNodeIterator
        Dim root As XPath.XPathNodeIterator

        Dim name As String = String.Empty
        Dim value As String = String.Empty
        Dim typeName As String = String.Empty

        Dim img As Image = Nothing
        Dim fnt As Font = Nothing
        Dim clr As Color

        Dim p As System.Reflection.PropertyInfo

        ' True lets the starting node itself match. The first descendant with local name prefix in
        ' the namespace is taken as the properties root.
        root = iterator.Current.SelectDescendants(prefix, "Schoolhouse Technologies", True)
        root.MoveNext()
        ' Each child element of the root is one stored property.
        nodes = root.Current.SelectChildren(XPath.XPathNodeType.Element)
        If nodes.Count > 0 Then
            While nodes.MoveNext
                Try
                    ' Attributes are read by position: the first is the name, the second (type) is
                    ' skipped, and the third is the value. The target type comes from the live
                    ' property, not from the file. For example, name="Title" type="String"
                    ' value="Cats" gives name Title and value Cats.
                    nodes.Current.MoveToFirstAttribute()
                    name = nodes.Current.Value
                    nodes.Current.MoveToNextAttribute()
                    nodes.Current.MoveToNextAttribute()
                    value = nodes.Current.Value
                    ' Returns the shared navigator to the element itself before the iterator moves
                    ' on to the next sibling.
                    nodes.Current.MoveToParent()
                    ' GetProperty returns Nothing for a name the object no longer has. Such
                    ' entries are skipped silently.
                    p = properties.GetType.GetProperty(name)
                    If p IsNot Nothing Then
                        typeName = p.PropertyType.Name
                        Select Case typeName
                            Case NameOf(Image)
                                img = ImageFromBase64String(value)
                                p.SetValue(properties, img, Nothing)

                            Case NameOf(Font)
                                fnt = DeserializeFontObject(value)
                                p.SetValue(properties, fnt, Nothing)

                            Case NameOf(Color)
                                clr = DeserializeColorObject(value)
                                p.SetValue(properties, clr, Nothing)

                            Case NameOf([String])
                                p.SetValue(properties, value, Nothing)

                            Case NameOf([Int32])
                                ' Text that is not a number, such as "abc", makes CInt throw
                                ' InvalidCastException. The catch below then skips only this
                                ' property and the loop goes on.
                                p.SetValue(properties, CInt(value), Nothing)

                            Case NameOf([Int64])
                                p.SetValue(properties, CLng(value), Nothing)

                            Case NameOf([Decimal])
                                p.SetValue(properties, Utilities.DecimalStringToInvariantDecimal(value), Nothing)

                            Case NameOf([Single])
                                p.SetValue(properties, CSng(value), Nothing)

                            Case NameOf([Boolean])
                                p.SetValue(properties, CBool(value), Nothing)

                            Case Else
                                If p.PropertyType.IsEnum Then
                                    ' Enums come back from the integer text that WriteProperties
                                    ' stored.
                                    p.SetValue(properties, CInt(value), Nothing)
                                End If
                        End Select

                    End If

                Catch ex As InvalidCastException
                End Try
            End While
        End If

    End Sub

    ''' <summary>
    '''   Read the properties from the navigator
    ''' </summary>
    Public Sub ReadProperties(ByVal navigator As XPath.XPathNavigator, ByVal properties As Object, ByVal prefix As String)
        ' Same algorithm as the iterator overload, except the search starts at the navigator
        ' itself rather than at iterator.Current.
        If navigator Is Nothing Then Throw New ArgumentNullException("navigator")
        If properties Is Nothing Then Throw New ArgumentNullException("properties")

        Dim nodes As XPath.XPathNodeIterator
        Dim root As XPath.XPathNodeIterator

        Dim name As String = String.Empty
        Dim value As String = String.Empty
        Dim typeName As String = String.Empty

        Dim img As Image = Nothing
        Dim fnt As Font = Nothing
        Dim clr As Color

        Dim p As System.Reflection.PropertyInfo

        ' Finds the first element, including the navigator's own node, whose local name is prefix
        ' in the namespace.
        root = navigator.SelectDescendants(prefix, "Schoolhouse Technologies", True)
        root.MoveNext()
        nodes = root.Current.SelectChildren(XPath.XPathNodeType.Element)
        If nodes.Count > 0 Then
            While nodes.MoveNext
                Try
                    ' Same positional rule as the writer: the first attribute is the name and the
                    ' third is the value.
                    nodes.Current.MoveToFirstAttribute()
                    name = nodes.Current.Value
                    nodes.Current.MoveToNextAttribute()
                    nodes.Current.MoveToNextAttribute()
                    value = nodes.Current.Value
                    nodes.Current.MoveToParent()
                    ' Properties missing from the object are ignored. Bad values raise
                    ' InvalidCastException and are skipped one at a time.
                    p = properties.GetType.GetProperty(name)
                    If p IsNot Nothing Then
                        typeName = p.PropertyType.Name
                        Select Case typeName
                            Case NameOf(Image)
                                img = ImageFromBase64String(value)
                                p.SetValue(properties, img, Nothing)

                            Case NameOf(Font)
                                fnt = DeserializeFontObject(value)
                                p.SetValue(properties, fnt, Nothing)

                            Case NameOf(Color)
                                clr = DeserializeColorObject(value)
                                p.SetValue(properties, clr, Nothing)

                            Case NameOf([String])
                                p.SetValue(properties, value, Nothing)

                            Case NameOf([Int32])
                                p.SetValue(properties, CInt(value), Nothing)

                            Case NameOf([Int64])
                                p.SetValue(properties, CLng(value), Nothing)

                            Case NameOf([Decimal])
                                p.SetValue(properties, Utilities.DecimalStringToInvariantDecimal(value), Nothing)

                            Case NameOf([Single])
                                p.SetValue(properties, CSng(value), Nothing)

                            Case NameOf([Boolean])
                                p.SetValue(properties, CBool(value), Nothing)

                            Case Else
                                If p.PropertyType.IsEnum Then
                                    p.SetValue(properties, CInt(value), Nothing)
                                End If
                        End Select

                    End If

                Catch ex As InvalidCastException
                End Try
            End While
        End If

    End Sub

    ''' <summary>
    '''   Serialize a font object to string
    ''' </summary>
    Public Function SerializeFontObject(ByVal font As Font) As String
        ' The font is binary-serialized into memory and returned as Base64 so it fits in an XML
        ' attribute. Any handled failure is passed to Exceptions.Handle and gives an empty string.
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim ms As New System.IO.MemoryStream
        Try
            bf.Serialize(ms, font)
            Return Convert.ToBase64String(ms.ToArray)

        Catch ex As System.Runtime.Serialization.SerializationException
            Exceptions.Handle(ex)
            Return String.Empty

        Catch ex As Security.SecurityException
            Exceptions.Handle(ex)
            Return String.Empty

        Catch ex As ArgumentNullException
            Exceptions.Handle(ex)
            Return String.Empty

        Finally
            If ms IsNot Nothing Then
                ms.Close()
                ms.Dispose()
            End If
            bf = Nothing
        End Try

    End Function

    ''' <summary>
    '''   Deserialize a font object from string
    ''' </summary>
    Public Function DeserializeFontObject(ByVal font As String) As Font
        ' Any failure gives the FontUtilities fallback font at size 9 rather than an exception. An
        ' empty string decodes to zero bytes, Deserialize then throws SerializationException, and
        ' the fallback is returned.
        Dim bytes As Byte()
        Try
            ' A null string or malformed Base64 goes straight to the fallback font.
            bytes = Convert.FromBase64String(font)
        Catch ex As ArgumentNullException
            Return FontUtilities.GetFullStyleSansSerifFont(9)
        Catch ex As FormatException
            Return FontUtilities.GetFullStyleSansSerifFont(9)
        End Try

        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ms = New System.IO.MemoryStream(bytes)
        Catch ex As ArgumentNullException
            ' ms is still Nothing at this point, because only the constructor can have thrown.
            If ms IsNot Nothing Then ms.Dispose()
            Return FontUtilities.GetFullStyleSansSerifFont(9)
        End Try

        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' The binder limits which types the payload may name. Any other type makes Deserialize
        ' throw SerializationException, which is caught below.
        bf.Binder = New DrawingTypesBinder()
        Dim newfont As Font = Nothing
        Try
            newfont = CType(bf.Deserialize(ms), Font)
            ' A new font is built from name, size and style only, so the caller gets an instance
            ' separate from the deserialized one. The constructor's default unit (points) applies,
            ' whatever unit was stored.
            Dim d As New Font(newfont.Name, newfont.Size, newfont.Style)
            Return d

        Catch ex As Reflection.TargetInvocationException
            Return FontUtilities.GetFullStyleSansSerifFont(9)

        Catch ex As System.Runtime.Serialization.SerializationException
            Return FontUtilities.GetFullStyleSansSerifFont(9)

        Catch ex As Security.SecurityException
            Return FontUtilities.GetFullStyleSansSerifFont(9)

        Catch ex As ArgumentNullException
            Return FontUtilities.GetFullStyleSansSerifFont(9)

        Finally
            If ms IsNot Nothing Then
                ms.Close()
                ms.Dispose()
            End If
            ' Only the temporary deserialized font is disposed here. The rebuilt font d belongs to
            ' the caller.
            If newfont IsNot Nothing Then newfont.Dispose()
        End Try

    End Function

    ''' <summary>
    '''   Serialize a color object to string
    ''' </summary>
    Public Function SerializeColorObject(ByVal clr As Color) As String
        ' Same pattern as SerializeFontObject: binary serialization, then Base64, with an empty
        ' string on any handled failure. Color is a structure, so clr itself is never null.
        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim ms As New System.IO.MemoryStream
        Try
            bf.Serialize(ms, clr)
            Return Convert.ToBase64String(ms.ToArray)

        Catch ex As System.Runtime.Serialization.SerializationException
            Exceptions.Handle(ex)
            Return String.Empty

        Catch ex As Security.SecurityException
            Exceptions.Handle(ex)
            Return String.Empty

        Catch ex As ArgumentNullException
            Exceptions.Handle(ex)
            Return String.Empty

        Catch ex As InvalidCastException
            Exceptions.Handle(ex)
            Return String.Empty

        Finally
            If ms IsNot Nothing Then
                ms.Close()
                ms.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    '''   Deserialize a color object from string
    ''' </summary>
    Public Function DeserializeColorObject(ByVal clr As String) As Color
        ' Every failure path returns Color.Black. An empty string, for example, decodes to zero
        ' bytes, Deserialize throws SerializationException, and Black is returned.
        Dim bytes As Byte()
        Try
            bytes = Convert.FromBase64String(clr)
        Catch ex As ArgumentNullException
            Return Color.Black
        Catch ex As FormatException
            Return Color.Black
        End Try

        Dim ms As System.IO.MemoryStream = Nothing
        Try
            ' This constructor can only throw for null bytes, so ms is still Nothing inside the
            ' catch.
            ms = New System.IO.MemoryStream(bytes)
        Catch ex As ArgumentNullException
            If ms IsNot Nothing Then ms.Dispose()
            Return Color.Black
        End Try

        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        bf.Binder = New DrawingTypesBinder()
        Try
            ' The binder also allows Font types. A font payload gets through binding but fails
            ' this cast with InvalidCastException, which returns Black.
            Return CType(bf.Deserialize(ms), Color)

        Catch ex As Reflection.TargetInvocationException
            Return Color.Black

        Catch ex As System.Runtime.Serialization.SerializationException
            Return Color.Black

        Catch ex As Security.SecurityException
            Return Color.Black

        Catch ex As ArgumentNullException
            Return Color.Black

        Catch ex As InvalidCastException
            Return Color.Black

        Finally
            If ms IsNot Nothing Then
                ms.Close()
                ms.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    '''   Restricts deserialization to the drawing types stored in property files
    ''' </summary>
    Private NotInheritable Class DrawingTypesBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        ''' <summary>
        ''' Matching uses the full type name only; assemblyName is ignored. Font, FontStyle,
        ''' GraphicsUnit and Color are bound to the locally loaded types, and every other name
        ''' aborts the deserialization.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            If typeName = GetType(Font).FullName Then Return GetType(Font)
            If typeName = GetType(FontStyle).FullName Then Return GetType(FontStyle)
            If typeName = GetType(GraphicsUnit).FullName Then Return GetType(GraphicsUnit)
            If typeName = GetType(Color).FullName Then Return GetType(Color)
            Throw New System.Runtime.Serialization.SerializationException("Unexpected type in serialized data.")
        End Function

    End Class

    ''' <summary>
    '''   Get the application activity name of the supplied xpath navigator
    ''' </summary>
    ''' <returns>
    '''    The activity name from the app info section
    ''' </returns>
    Public Function GetActivityName(ByVal navigator As XPath.XPathNavigator) As String
        ' Returns the text of the first Activity child under the first ApplicationInfo element in
        ' the namespace. The result is an empty string when that child is absent.
        Dim activity As String = String.Empty

        ' Go to the application info section
        Dim iterator As XPath.XPathNodeIterator
        iterator = navigator.SelectDescendants("ApplicationInfo", "ValriTec", True)
        iterator.MoveNext()
        ' Got next section
        iterator = iterator.Current.SelectChildren(XPath.XPathNodeType.Element)
        If iterator.Count > 0 Then
            Dim element As String
            ' The first child element named Activity ends the search. Its Value is the element's
            ' concatenated text.
            While iterator.MoveNext
                element = iterator.Current.Name
                Select Case element
                    Case "Activity"
                        activity = iterator.Current.Value
                        Exit While
                End Select
            End While
        End If

        Return activity

    End Function

    ''' <summary>
    '''   Get the application version of the supplied xpath navigator
    ''' </summary>
    ''' <returns>
    '''    The version number derived from the product named in the app info section
    ''' </returns>
    Public Function GetApplicationVersion(ByVal navigator As XPath.XPathNavigator) As Integer
        ' Reads the Application child of the ApplicationInfo section and maps the product name to
        ' a major version number.
        Dim product As String = String.Empty

        ' Go to the application info section
        Dim iterator As XPath.XPathNodeIterator
        iterator = navigator.SelectDescendants("ApplicationInfo", "ValriTec", True)
        iterator.MoveNext()
        ' Got next section
        iterator = iterator.Current.SelectChildren(XPath.XPathNodeType.Element)
        If iterator.Count > 0 Then
            Dim element As String
            While iterator.MoveNext
                element = iterator.Current.Name
                Select Case element
                    Case "Application"
                        product = iterator.Current.Value
                        Exit While
                End Select
            End While
        End If

        ' Only the exact product strings listed give 3. Anything else gives 4, including an empty
        ' string from a file with no Application element.
        Select Case product
            Case "Vocabulary Worksheet Factory 3", "Vocabulary Worksheet Factory 3 Evaluation", "Crossword Factory 3", "Crossword Factory 3 Evaluation", "Word Search Factory 3", "Word Search Factory 3 Lite"
                Return 3
            Case Else
                Return 4
        End Select

    End Function

    ''' <summary>
    '''   Convert an image to a base64 string
    ''' </summary>
    Public Function ImageToBase64String(ByVal image As Image) As String
        ' The image is encoded as PNG and then as Base64. Nothing, or any save failure, gives an
        ' empty string.
        Dim b64 As String = String.Empty
        Dim ms As System.IO.MemoryStream = Nothing
        Try
            If image IsNot Nothing Then
                ms = New System.IO.MemoryStream
                Try
                    ' PNG is used whatever the image's original format, so the output is always
                    ' PNG data.
                    image.Save(ms, System.Drawing.Imaging.ImageFormat.Png)

                Catch ex As ArgumentException
                    ' Don't save
                    Return String.Empty

                Catch ex As Runtime.InteropServices.ExternalException
                    ' Don't save
                    Return String.Empty

                End Try
                ' ToArray copies the stream's contents, so the stream can be closed in Finally
                ' after this.
                Dim bytes As Byte() = ms.ToArray
                b64 = Convert.ToBase64String(bytes)
            End If

            Return b64

        Catch ex As ArgumentNullException
            Return String.Empty
        Catch ex As ArgumentException
            Return String.Empty
        Catch ex As FormatException
            Return String.Empty
        Catch ex As System.IO.IOException
            Return String.Empty
        Finally
            If ms IsNot Nothing Then
                ms.Close()
            End If
        End Try

    End Function

    ''' <summary>
    '''   Convert a base64 string to an image
    ''' </summary>
    Public Function ImageFromBase64String(ByVal base64 As String) As Image
        ' Decodes Base64 into a new Bitmap. An empty or Nothing string returns Nothing, because
        ' Nothing compares equal to String.Empty in Visual Basic. Bad Base64 or bad image data
        ' also returns Nothing.
        Dim img As Image = Nothing
        Dim bytes As Byte()
        Dim ms As System.IO.MemoryStream = Nothing
        If base64 <> String.Empty Then
            Try
                bytes = Convert.FromBase64String(base64)
                ms = New System.IO.MemoryStream(bytes)
                ' A bitmap built from a stream needs that stream for its lifetime. Copying it into
                ' a second Bitmap lets the stream be closed in Finally while the returned image
                ' stays valid.
                Using src As New Bitmap(ms)
                    img = New Bitmap(src)
                End Using
                Return img

            Catch ex As ArgumentNullException
                Return Nothing
            Catch ex As ArgumentException
                Return Nothing
            Catch ex As FormatException
                Return Nothing
            Catch ex As System.IO.IOException
                Return Nothing
            Finally
                If ms IsNot Nothing Then
                    ms.Close()
                End If
            End Try
        End If

        Return Nothing

    End Function

    ''' <summary>
    '''   Copy the image 
    ''' </summary>
    Public Function CopyImage(ByVal value As Image) As Image
        ' A new 32 bits-per-pixel ARGB bitmap of the same size is drawn from value at the origin.
        ' The caller owns the result, which does not share pixels with value.
        Dim img As New Bitmap(value.Width, value.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(img)
        g.DrawImage(value, 0, 0, value.Width, value.Height)
        ' Disposing the Graphics releases the drawing surface. The bitmap img is still returned
        ' intact.
        g.Dispose()
        Return img
    End Function

    ''' <summary>
    '''   Get the sentence listing collection
    ''' </summary>
    Public Function GetSentenceCollection(ByVal filePath As String, ByVal collectionType As String) As ArrayList

        ' Returns Nothing when the path is empty, the file does not exist, cannot be opened, or is
        ' not well-formed XML. Otherwise it returns a list, possibly empty, of every text node in
        ' the document.
        Dim al As ArrayList = Nothing

        If filePath = String.Empty Then Return al
        If System.IO.File.Exists(filePath) = False Then
            Return al
        End If

        Dim stream As System.IO.FileStream = Nothing
        Try
            stream = FolderFileUtilities.OpenFileStreamReadOnly(filePath, False)
            ' Deal with possible a open file exception
            If stream Is Nothing Then Return al

            Dim document As Xml.XmlDocument = New Xml.XmlDocument()
            Try
                ' Malformed XML returns Nothing. The Finally block below still closes the stream.
                document.Load(stream)
            Catch ex As Xml.XmlException
                Return al
            End Try

            Dim navigator As Xml.XPath.XPathNavigator = document.CreateNavigator()
            If navigator Is Nothing Then Return al

            Dim fileinfo As Xml.XPath.XPathNodeIterator = Nothing
            Dim root As Xml.XPath.XPathNavigator = Nothing
            Dim nodes As Xml.XPath.XPathNodeIterator
            Dim text As String
            Dim count As Int32

            ' Selecting "/" and reading Current without MoveNext gives the iterator's context
            ' node, here the document root.
            fileinfo = navigator.Select("/")
            root = fileinfo.Current
            ' Text nodes of all elements are gathered in document order, regardless of element
            ' names. For example, a sentence A in one element followed by a sentence B in another
            ' gives the list {"A", "B"}.
            nodes = root.SelectDescendants(Xml.XPath.XPathNodeType.Text, False)

            al = New ArrayList()

            While nodes.MoveNext
                count += 1
                text = nodes.Current.Value.ToString

                al.Add(text)

            End While

            Return al

        Finally
            If stream IsNot Nothing Then
                stream.Close()
                stream.Dispose()
            End If
        End Try


    End Function

    ''' <summary>
    '''   Get the wordlist listing collection
    ''' </summary>
    Public Function GetWordListCollection(ByVal filePath As String) As ArrayList

        ' Returns Nothing when the path is empty or the file cannot be found, opened or parsed.
        ' Otherwise the result is a list of lists: one inner list for each child of the word-list
        ' root, holding the values of that child's elements.
        Dim wordList As ArrayList = Nothing

        If filePath = String.Empty Then Return wordList

        If System.IO.File.Exists(filePath) = False Then
            Return wordList
        End If

        Dim stream As System.IO.FileStream = Nothing
        Try
            stream = FolderFileUtilities.OpenFileStreamReadOnly(filePath, False)
            ' Deal with possible a open file exception
            If stream Is Nothing Then Return wordList

            Dim document As Xml.XmlDocument = New Xml.XmlDocument()
            Try
                document.Load(stream)
            Catch ex As Xml.XmlException
                Return wordList
            Catch ex As ArgumentNullException
                Return wordList
            End Try

            Dim navigator As Xml.XPath.XPathNavigator = document.CreateNavigator()
            If navigator Is Nothing Then Return wordList

            Dim fileinfo As Xml.XPath.XPathNodeIterator = Nothing
            Dim root As Xml.XPath.XPathNavigator = Nothing

            ' Three element spellings are tried in turn: "Wordlist" and then "WordList" in the
            ' first namespace, then "WordList" in a second namespace URI. The first search with
            ' matches is used.
            fileinfo = navigator.SelectDescendants("Wordlist", "Schoolhouse Technologies", False)
            If fileinfo.Count = 0 Then fileinfo = navigator.SelectDescendants("WordList", "Schoolhouse Technologies", False)
            If fileinfo.Count = 0 Then fileinfo = navigator.SelectDescendants("WordList", "http://www.zallalor.com", False)


            ' Current is read after MoveNext, so with no match root is whatever Current then holds
            ' and its children are enumerated from there.
            fileinfo.MoveNext()
            root = fileinfo.Current()
            ' Each child element of the root is one word entry.
            Dim words As Xml.XPath.XPathNodeIterator = root.SelectChildren(Xml.XPath.XPathNodeType.Element)

            wordList = New ArrayList()

            Dim word As String = String.Empty
            While words.MoveNext
                word = words.Current.Name
                Dim summary As Xml.XPath.XPathNavigator = words.Current
                word = summary.LocalName
                Dim nodes As Xml.XPath.XPathNodeIterator = summary.SelectChildren(Xml.XPath.XPathNodeType.Element)

                Dim l As ArrayList = New ArrayList()

                ' The inner list keeps the text Value of each grandchild element in document
                ' order. For example, an entry with children holding cat and a small animal
                ' becomes {"cat", "a small animal"}.
                While nodes.MoveNext
                    word = nodes.Current.Name
                    l.Add(nodes.Current.Value)
                End While
                wordList.Add(l)

            End While

            Return wordList

        Finally
            ' The file stream is closed on every exit path, including the early returns after it
            ' was opened.
            If stream IsNot Nothing Then
                stream.Close()
                stream.Dispose()
            End If
        End Try

    End Function

#End Region

End Module
