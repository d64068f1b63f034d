' Stand-in for the Keyoti.RapidSpell library, written for this project: checking as you type.
' Misspelt words in the attached text boxes get a red wavy (or dotted) line drawn over the control after
' it paints; grid cells of AYTDataGridViewTextBoxColumn columns holding a misspelt word are drawn in the
' underline colour. The text itself is never reformatted.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Keyoti.RapidSpell

    Public Class RapidSpellAsYouType
        Inherits Component

        Friend ReadOnly Checker As New RapidSpellChecker
        Private ReadOnly m_Marks As New Dictionary(Of TextBoxBase, List(Of WordOccurrence))
        Private ReadOnly m_Painters As New List(Of Painter)
        Friend ReadOnly Off As New HashSet(Of TextBoxBase)
        Friend ReadOnly Grids As New List(Of Grid.DataGridView_AYT_Manager)
        Private m_CheckAsYouType As Boolean = True
        Private m_GridsCleared As Boolean
        Private m_TextBoxBase As TextBoxBase
        Private m_TextComponent As Object
        Private m_UserDictionaryFile As String
        Private m_MenuBox As TextBoxBase
        Private m_MenuIndex As Integer = -1

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

#Region "Settings kept as the designers set them (no effect here)"
        ''' <summary>
        ''' Each of these properties only keeps the value it is given, and nothing in this stub
        ''' reads any of them, so AutoCorrectEnabled, IgnoreCapitalizedWords, WarnDuplicates and the
        ''' rest leave checking, marking and the menu unchanged here, unlike Keyoti RapidSpell,
        ''' where such options change which words are flagged and what the component does with them.
        ''' </summary>
        Public Property AllowAnyCase As Boolean
        Public Property AllowMixedCase As Boolean
        Public Property AutoCorrectEnabled As Boolean
        Public Property CheckCompoundWords As Boolean
        Public Property ConsiderationRange As Integer
        Public Property ContextMenuStripEnabled As Boolean = True
        Public Property FindCapitalizedSuggestions As Boolean
        Public Property GUILanguage As LanguageType
        Public Property IgnoreCapitalizedWords As Boolean
        Public Property IgnoreXML As Boolean
        Public Property IncludeUserDictionaryInSuggestions As Boolean
        Public Property LookIntoHyphenatedText As Boolean
        Public Property OptionsEnabled As Boolean
        Public Property OptionsFileName As String
        Public Property OptionsStorageLocation As Options.UserOptions.StorageType
        Public Property RemoveDuplicateWordText As String
        Public Property SeparateHyphenWords As Boolean
        Public Property ShowSuggestionsWhenTextIsSelected As Boolean
        Public Property SuggestionsMethod As SuggestionsMethodType
        Public Property UpdateAllTextBoxes As Boolean
        Public Property V2Parser As Boolean
        Public Property WarnDuplicates As Boolean
#End Region

        Public Property AddMenuText As String = "Add"
        Public Property IgnoreAllMenuText As String = "Ignore All"
        Public Property ShowAddMenuOption As Boolean = True
        Public Property ShowCutCopyPasteMenuOnTextBoxBase As Boolean = True
        Public Property ShowSuggestionsContextMenu As Boolean = True
        Public Property CheckDisabledTextBoxes As Boolean
        Public Property CheckReadOnlyTextBoxes As Boolean
        Public Property UnderlineColor As Color = Color.Red
        Public Property UnderlineStyle As UnderlineStyle

        Public Property IgnoreURLsAndEmailAddresses As Boolean
            Get
                Return Checker.IgnoreURLsAndEmailAddresses
            End Get
            Set(ByVal value As Boolean)
                Checker.IgnoreURLsAndEmailAddresses = value
            End Set
        End Property

        Public Property IgnoreWordsWithDigits As Boolean
            Get
                Return Checker.IgnoreWordsWithDigits
            End Get
            Set(ByVal value As Boolean)
                Checker.IgnoreWordsWithDigits = value
            End Set
        End Property

        Public Property SuggestSplitWords As Boolean
            Get
                Return Checker.SuggestSplitWords
            End Get
            Set(ByVal value As Boolean)
                Checker.SuggestSplitWords = value
            End Set
        End Property

        Public Property DictFilePath As String
            Get
                Return Checker.DictFilePath
            End Get
            Set(ByVal value As String)
                Checker.DictFilePath = value
            End Set
        End Property

        Public Property LanguageParser As LanguageType
            Get
                Return Checker.LanguageParser
            End Get
            Set(ByVal value As LanguageType)
                Checker.LanguageParser = value
            End Set
        End Property

        Public Property UserDictionaryFile As String
            Get
                Return m_UserDictionaryFile
            End Get
            Set(ByVal value As String)
                m_UserDictionaryFile = value
                Checker.SetUserDictionary(value)
            End Set
        End Property

        ''' <summary>Turning it off removes the marks; turning it on checks everything again.</summary>
        Public Property CheckAsYouType As Boolean
            Get
                Return m_CheckAsYouType
            End Get
            Set(ByVal value As Boolean)
                m_CheckAsYouType = value
                If value Then ForceCheckAll() Else ClearAllHighlights()
            End Set
        End Property

        Public Property TextBoxBase As TextBoxBase
            Get
                Return m_TextBoxBase
            End Get
            Set(ByVal value As TextBoxBase)
                m_TextBoxBase = value
                If value IsNot Nothing Then Attach(value)
            End Set
        End Property

        ''' <summary>Any text component; a TextBoxBase (such as the program's rich text box) is checked.</summary>
        Public Property TextComponent As Object
            Get
                Return m_TextComponent
            End Get
            Set(ByVal value As Object)
                m_TextComponent = value
                If TypeOf value Is TextBoxBase Then Attach(CType(value, TextBoxBase))
            End Set
        End Property

        Public Sub ClearAllHighlights()
            m_Marks.Clear()
            m_GridsCleared = True
            Refresh()
        End Sub

        Public Sub ForceCheckAll()
            m_GridsCleared = False
            For Each p As Painter In m_Painters
                Recheck(p.Box)
            Next
            Refresh()
        End Sub

        ''' <summary>Suggestions, Ignore All and Add for the misspelt word under the last right-click
        ''' (or at the caret); Nothing when there is no misspelt word there.</summary>
        Public Function GetSuggestionsToolStripItems() As ToolStripItem()
            Dim box As TextBoxBase = If(m_MenuBox, If(m_Painters.Count > 0, m_Painters(0).Box, Nothing))
            If box Is Nothing OrElse Not m_CheckAsYouType Then Return Nothing
            Return MenuItemsFor(box, If(m_MenuIndex >= 0, m_MenuIndex, box.SelectionStart))
        End Function

        Private Sub Refresh()
            For Each p As Painter In m_Painters
                p.Box.Invalidate()
            Next
            For Each g As Grid.DataGridView_AYT_Manager In Grids
                If g.DataGridView IsNot Nothing Then g.DataGridView.Invalidate()
            Next
        End Sub

        Friend Sub Attach(ByVal box As TextBoxBase)
            If m_Painters.Any(Function(p) p.Box Is box) Then Return
            m_Painters.Add(New Painter(Me, box))
            AddHandler box.TextChanged, Sub() Recheck(box)
            AddHandler box.MouseDown, Sub(s, e)
                                          m_MenuBox = box
                                          m_MenuIndex = If(e.Button = MouseButtons.Right, box.GetCharIndexFromPosition(e.Location), -1)
                                      End Sub
            AddHandler box.KeyDown, Sub() m_MenuIndex = -1
            If ShowSuggestionsContextMenu AndAlso box.ContextMenuStrip Is Nothing Then
                box.ContextMenuStrip = New ContextMenuStrip
                AddHandler box.ContextMenuStrip.Opening, Sub(s, e) FillContextMenu(box, e)
            End If
            Recheck(box)
        End Sub

        Friend Sub Recheck(ByVal box As TextBoxBase)
            If Not m_CheckAsYouType OrElse Off.Contains(box) OrElse (box.ReadOnly AndAlso Not CheckReadOnlyTextBoxes) OrElse
                (Not box.Enabled AndAlso Not CheckDisabledTextBoxes) Then
                m_Marks.Remove(box)
            Else
                m_Marks(box) = BadWords(box.Text)
            End If
            box.Invalidate()
        End Sub

        Friend Function BadWords(ByVal text As String) As List(Of WordOccurrence)
            Return Checker.GetWords(If(text, String.Empty)).Where(Function(w) Not Checker.IsCorrect(w.GetWord)).ToList
        End Function

        ''' <summary>True when a grid cell's text should be drawn as misspelt.</summary>
        Friend Function MarkCell(ByVal text As String) As Boolean
            Return m_CheckAsYouType AndAlso Not m_GridsCleared AndAlso BadWords(text).Count > 0
        End Function

        Private Function MenuItemsFor(ByVal box As TextBoxBase, ByVal index As Integer) As ToolStripItem()
            If Off.Contains(box) Then Return Nothing
            Dim bad As WordOccurrence = BadWords(box.Text).FirstOrDefault(Function(w) w.StartPosition <= index AndAlso index <= w.EndPosition)
            If bad Is Nothing Then Return Nothing
            Dim items As New List(Of ToolStripItem)
            For Each s As String In Checker.FindSuggestions(bad.GetWord)
                Dim suggestion As String = s
                items.Add(New ToolStripMenuItem(suggestion, Nothing, Sub()
                                                                         box.Select(bad.StartPosition, bad.GetWord.Length)
                                                                         box.SelectedText = suggestion
                                                                     End Sub))
            Next
            items.Add(New ToolStripSeparator)
            items.Add(New ToolStripMenuItem(IgnoreAllMenuText, Nothing, Sub()
                                                                            Checker.IgnoreAll(bad.GetWord)
                                                                            ForceCheckAll()
                                                                        End Sub))
            If ShowAddMenuOption Then
                items.Add(New ToolStripMenuItem(AddMenuText, Nothing, Sub()
                                                                          Checker.UserDictionary.AddWord(bad.GetWord)
                                                                          ForceCheckAll()
                                                                      End Sub))
            End If
            Return items.ToArray
        End Function

        ''' <summary>The context menu this component gives a text box that has none of its own.</summary>
        Private Sub FillContextMenu(ByVal box As TextBoxBase, ByVal e As CancelEventArgs)
            Dim menu As ContextMenuStrip = box.ContextMenuStrip
            menu.Items.Clear()
            Dim items As ToolStripItem() = If(m_CheckAsYouType, MenuItemsFor(box, If(m_MenuIndex >= 0, m_MenuIndex, box.SelectionStart)), Nothing)
            If items IsNot Nothing Then menu.Items.AddRange(items)
            If ShowCutCopyPasteMenuOnTextBoxBase Then
                If menu.Items.Count > 0 Then menu.Items.Add(New ToolStripSeparator)
                menu.Items.Add("Cut", Nothing, Sub() box.Cut())
                menu.Items.Add("Copy", Nothing, Sub() box.Copy())
                menu.Items.Add("Paste", Nothing, Sub() box.Paste())
            End If
            e.Cancel = menu.Items.Count = 0
        End Sub

        ''' <summary>Draws the marks of one text box over it each time it has painted.</summary>
        Private Class Painter
            Inherits NativeWindow
            Friend ReadOnly Box As TextBoxBase
            Private ReadOnly m_Owner As RapidSpellAsYouType

            Friend Sub New(ByVal owner As RapidSpellAsYouType, ByVal box As TextBoxBase)
                m_Owner = owner
                Me.Box = box
                If box.IsHandleCreated Then AssignHandle(box.Handle)
                AddHandler box.HandleCreated, Sub() AssignHandle(box.Handle)
                AddHandler box.HandleDestroyed, Sub() ReleaseHandle()
            End Sub

            Protected Overrides Sub WndProc(ByRef m As Message)
                MyBase.WndProc(m)
                If m.Msg = &HF Then Draw()
            End Sub

            Private Sub Draw()
                Dim marks As List(Of WordOccurrence) = Nothing
                If Not m_Owner.m_Marks.TryGetValue(Box, marks) OrElse marks.Count = 0 Then Return
                Dim zoom As Single = If(TypeOf Box Is RichTextBox, CType(Box, RichTextBox).ZoomFactor, 1.0F)
                Using g As Graphics = Graphics.FromHwnd(Box.Handle), pen As New Pen(m_Owner.UnderlineColor)
                    If m_Owner.UnderlineStyle = UnderlineStyle.DotOnBaseline Then pen.DashStyle = DashStyle.Dot
                    For Each w As WordOccurrence In marks
                        If w.EndPosition > Box.TextLength Then Continue For
                        Dim p1 As Point = Box.GetPositionFromCharIndex(w.StartPosition)
                        Dim x2 As Integer = p1.X + CInt(TextRenderer.MeasureText(w.GetWord, Box.Font, Size.Empty, TextFormatFlags.NoPadding).Width * zoom)
                        If w.EndPosition < Box.TextLength Then
                            Dim p2 As Point = Box.GetPositionFromCharIndex(w.EndPosition)
                            If p2.Y = p1.Y AndAlso p2.X > p1.X Then x2 = p2.X
                        End If
                        Dim y As Integer = p1.Y + CInt(Box.Font.Height * zoom)
                        If m_Owner.UnderlineStyle = UnderlineStyle.DotOnBaseline Then
                            g.DrawLine(pen, p1.X, y, x2, y)
                        Else
                            Dim points As New List(Of Point)
                            For x As Integer = p1.X To x2 Step 2
                                points.Add(New Point(x, If(((x - p1.X) \ 2) Mod 2 = 0, y, y - 2)))
                            Next
                            If points.Count > 1 Then g.DrawLines(pen, points.ToArray)
                        End If
                    Next
                End Using
            End Sub
        End Class
    End Class

End Namespace

Namespace Keyoti.RapidSpell.Grid

    ''' <summary>A text column whose cells are checked by the DataGridView_AYT_Manager.</summary>
    Public Class AYTDataGridViewTextBoxColumn
        Inherits DataGridViewTextBoxColumn
    End Class

    ''' <summary>Checks the AYTDataGridViewTextBoxColumn cells of a grid with a RapidSpellAsYouType.</summary>
    Public Class DataGridView_AYT_Manager
        Inherits Component
        Private WithEvents m_Grid As System.Windows.Forms.DataGridView
        Private m_Ayt As Global.Keyoti.RapidSpell.RapidSpellAsYouType

        Public Property DataGridView As System.Windows.Forms.DataGridView
            Get
                Return m_Grid
            End Get
            Set(ByVal value As System.Windows.Forms.DataGridView)
                m_Grid = value
            End Set
        End Property

        Public Property RapidSpellAsYouType As Global.Keyoti.RapidSpell.RapidSpellAsYouType
            Get
                Return m_Ayt
            End Get
            Set(ByVal value As Global.Keyoti.RapidSpell.RapidSpellAsYouType)
                If m_Ayt IsNot Nothing Then m_Ayt.Grids.Remove(Me)
                m_Ayt = value
                If value IsNot Nothing Then value.Grids.Add(Me)
            End Set
        End Property

        Private Function Checked(ByVal columnIndex As Integer) As Boolean
            Return m_Ayt IsNot Nothing AndAlso columnIndex >= 0 AndAlso TypeOf m_Grid.Columns(columnIndex) Is AYTDataGridViewTextBoxColumn
        End Function

        Private Sub GridEditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles m_Grid.EditingControlShowing
            ' The grid reuses one editing box for all its text columns: it is checked only in AYT columns.
            Dim box As TextBoxBase = TryCast(e.Control, TextBoxBase)
            If box Is Nothing OrElse m_Ayt Is Nothing Then Return
            If Checked(m_Grid.CurrentCell.ColumnIndex) Then m_Ayt.Off.Remove(box) Else m_Ayt.Off.Add(box)
            m_Ayt.Attach(box)
            m_Ayt.Recheck(box)
        End Sub

        Private Sub GridCellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles m_Grid.CellFormatting
            If Checked(e.ColumnIndex) AndAlso TypeOf e.Value Is String AndAlso m_Ayt.MarkCell(CStr(e.Value)) Then
                e.CellStyle.ForeColor = m_Ayt.UnderlineColor
            End If
        End Sub
    End Class

End Namespace
