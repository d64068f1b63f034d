' Hands the thesaurus library the buttons, text box, combo box and list boxes of a custom-laid-out
' control through its IThesaurusControl interface, so the library can drive them instead of its
' own layout. Each control property simply returns a field of this partial class. The layout
' members (Dock, Location, Size, TabIndex, IsDisposed) are re-declared only so they can carry
' Implements clauses, and each forwards straight to the base control. The properties do nothing
' but return or forward, so the constructor's InitializeComponent call must run before the library
' reads them.
Imports Keyoti.Thesaurus.Windows

Namespace Basic
    Partial Public Class CustomThesaurusControl
        Implements IThesaurusControl

        ''' <summary>
        ''' The base constructor runs first, and then the designer code runs, so the base control
        ''' exists before any child control is added to it.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

        End Sub

        ''' <summary>
        ''' Each read returns whatever the field holds at that moment, so replacing one of these
        ''' controls at run time changes what the library receives on its next read.
        ''' </summary>
        Public ReadOnly Property ReplaceButton() As System.Windows.Forms.Button Implements Keyoti.Thesaurus.Windows.IThesaurusControl.ReplaceButton
            Get
                Return MyReplaceButton
            End Get
        End Property

        Public ReadOnly Property LookUpButton() As System.Windows.Forms.Button Implements Keyoti.Thesaurus.Windows.IThesaurusControl.LookUpButton
            Get
                Return MyLookupButton
            End Get
        End Property

        Public ReadOnly Property CancelButton() As System.Windows.Forms.Button Implements Keyoti.Thesaurus.Windows.IThesaurusControl.CancelButton
            Get
                Return MyCancelButton
            End Get
        End Property

        Public ReadOnly Property PreviousButton() As System.Windows.Forms.Button Implements Keyoti.Thesaurus.Windows.IThesaurusControl.PreviousButton
            Get
                Return MyPreviousButton
            End Get
        End Property

        Public ReadOnly Property ReplaceTextBox() As System.Windows.Forms.TextBox Implements Keyoti.Thesaurus.Windows.IThesaurusControl.ReplaceTextBox
            Get
                Return MyReplaceTextBox
            End Get
        End Property

        ''' <summary>
        ''' This property is backed by MyLookedUpList rather than a field named after the property,
        ''' so renaming that field in the designer means updating this getter.
        ''' </summary>
        Public ReadOnly Property LookUpListComboBox() As System.Windows.Forms.ComboBox Implements Keyoti.Thesaurus.Windows.IThesaurusControl.LookUpListComboBox
            Get
                Return MyLookedUpList
            End Get
        End Property

        Public ReadOnly Property MeaningsListBox() As System.Windows.Forms.ListBox Implements Keyoti.Thesaurus.Windows.IThesaurusControl.MeaningsListBox
            Get
                Return MyMeaningsListBox
            End Get
        End Property

        Public ReadOnly Property SynonymsListBox() As System.Windows.Forms.ListBox Implements Keyoti.Thesaurus.Windows.IThesaurusControl.SynonymsListBox
            Get
                Return MySynonymsListBox
            End Get
        End Property

        ''' <summary>
        ''' Shadows hides the inherited member so this one can name the interface member it
        ''' implements. The getter and setter pass through to MyBase, so docking behaves exactly as
        ''' on the base control.
        ''' </summary>
        Public Shadows Property Dock() As System.Windows.Forms.DockStyle Implements Keyoti.Thesaurus.Windows.IThesaurusControl.Dock
            Get
                Return MyBase.Dock
            End Get
            Set(ByVal Value As System.Windows.Forms.DockStyle)
                MyBase.Dock = Value
            End Set
        End Property

        ''' <summary>
        ''' This is read-only because the interface only asks whether the control has been disposed,
        ''' and disposal is left to the base control.
        ''' </summary>
        Public Shadows ReadOnly Property IsDisposed() As Boolean Implements Keyoti.Thesaurus.Windows.IThesaurusControl.IsDisposed
            Get
                Return MyBase.IsDisposed
            End Get
        End Property

        Public Shadows Property Location() As System.Drawing.Point Implements Keyoti.Thesaurus.Windows.IThesaurusControl.Location
            Get
                Return MyBase.Location
            End Get
            Set(ByVal Value As System.Drawing.Point)
                MyBase.Location = Value
            End Set
        End Property

        Public Shadows Property Size() As System.Drawing.Size Implements Keyoti.Thesaurus.Windows.IThesaurusControl.Size
            Get
                Return MyBase.Size
            End Get
            Set(ByVal Value As System.Drawing.Size)
                MyBase.Size = Value
            End Set
        End Property

        ''' <summary>
        ''' Forwarding keeps the tab order the library sets identical to the base control's, so
        ''' keyboard navigation follows it.
        ''' </summary>
        Public Shadows Property TabIndex() As Integer Implements Keyoti.Thesaurus.Windows.IThesaurusControl.TabIndex
            Get
                Return MyBase.TabIndex
            End Get
            Set(ByVal Value As Integer)
                MyBase.TabIndex = Value
            End Set
        End Property
    End Class
End Namespace
