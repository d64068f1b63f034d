Namespace Basic
    Partial Public Class CustomThesaurusControl
        Inherits UserControl

#Region " Windows Form Designer generated code "

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.Container = Nothing

        'UserControl overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

        Friend WithEvents MyReplaceTextBox As TextBox
        Friend WithEvents MyLabel1 As Label
        Friend WithEvents MyLookedUpList As ComboBox
        Friend WithEvents MyLabel2 As Label
        Friend WithEvents MyMeaningsListBox As ListBox
        Friend WithEvents MySynonymsListBox As ListBox
        Friend WithEvents MyLabel3 As Label
        Friend WithEvents MyReplaceButton As Button
        Friend WithEvents MyLookupButton As Button
        Friend WithEvents MyCancelButton As Button
        Friend WithEvents MyPreviousButton As Button

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        Private Sub InitializeComponent()
            Me.MyReplaceTextBox = New System.Windows.Forms.TextBox
            Me.MyLabel1 = New System.Windows.Forms.Label
            Me.MyLookedUpList = New System.Windows.Forms.ComboBox
            Me.MyLabel2 = New System.Windows.Forms.Label
            Me.MyMeaningsListBox = New System.Windows.Forms.ListBox
            Me.MySynonymsListBox = New System.Windows.Forms.ListBox
            Me.MyLabel3 = New System.Windows.Forms.Label
            Me.MyReplaceButton = New System.Windows.Forms.Button
            Me.MyLookupButton = New System.Windows.Forms.Button
            Me.MyCancelButton = New System.Windows.Forms.Button
            Me.MyPreviousButton = New System.Windows.Forms.Button
            Me.SuspendLayout()
            '
            'myReplaceTextBox
            '
            Me.MyReplaceTextBox.Location = New System.Drawing.Point(216, 32)
            Me.MyReplaceTextBox.Name = "myReplaceTextBox"
            Me.MyReplaceTextBox.Size = New System.Drawing.Size(176, 20)
            Me.MyReplaceTextBox.TabIndex = 3
            '
            'Label1
            '
            Me.MyLabel1.Location = New System.Drawing.Point(16, 16)
            Me.MyLabel1.Name = "Label1"
            Me.MyLabel1.Size = New System.Drawing.Size(100, 24)
            Me.MyLabel1.TabIndex = 2
            Me.MyLabel1.Text = "Loo&ked Up:"
            '
            'myLookedUpList
            '
            Me.MyLookedUpList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.MyLookedUpList.Location = New System.Drawing.Point(16, 32)
            Me.MyLookedUpList.Name = "myLookedUpList"
            Me.MyLookedUpList.Size = New System.Drawing.Size(176, 21)
            Me.MyLookedUpList.TabIndex = 1
            '
            'myLabel2
            '
            Me.MyLabel2.Location = New System.Drawing.Point(16, 80)
            Me.MyLabel2.Name = "myLabel2"
            Me.MyLabel2.Size = New System.Drawing.Size(100, 16)
            Me.MyLabel2.TabIndex = 5
            Me.MyLabel2.Text = "&Meanings:"
            '
            '_meaningsListBox
            '
            Me.MyMeaningsListBox.Location = New System.Drawing.Point(16, 96)
            Me.MyMeaningsListBox.Name = "_meaningsListBox"
            Me.MyMeaningsListBox.ScrollAlwaysVisible = True
            Me.MyMeaningsListBox.Size = New System.Drawing.Size(176, 95)
            Me.MyMeaningsListBox.TabIndex = 2
            '
            '_synonymsListBox
            '
            Me.MySynonymsListBox.Location = New System.Drawing.Point(216, 96)
            Me.MySynonymsListBox.Name = "_synonymsListBox"
            Me.MySynonymsListBox.ScrollAlwaysVisible = True
            Me.MySynonymsListBox.Size = New System.Drawing.Size(176, 95)
            Me.MySynonymsListBox.TabIndex = 4
            '
            '_label3
            '
            Me.MyLabel3.Location = New System.Drawing.Point(216, 16)
            Me.MyLabel3.Name = "_label3"
            Me.MyLabel3.Size = New System.Drawing.Size(176, 16)
            Me.MyLabel3.TabIndex = 8
            Me.MyLabel3.Text = "Replace With &Synonym/Antonym:"
            '
            '_replaceButton
            '
            Me.MyReplaceButton.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.MyReplaceButton.Location = New System.Drawing.Point(216, 56)
            Me.MyReplaceButton.Name = "_replaceButton"
            Me.MyReplaceButton.Size = New System.Drawing.Size(75, 23)
            Me.MyReplaceButton.TabIndex = 5
            Me.MyReplaceButton.Text = "&Replace"
            Me.MyReplaceButton.Visible = False
            '
            '_lookUpButton
            '
            Me.MyLookupButton.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.MyLookupButton.Location = New System.Drawing.Point(320, 56)
            Me.MyLookupButton.Name = "_lookUpButton"
            Me.MyLookupButton.Size = New System.Drawing.Size(75, 23)
            Me.MyLookupButton.TabIndex = 6
            Me.MyLookupButton.Text = "&Look Up"
            '
            '_cancelButton
            '
            Me.MyCancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.MyCancelButton.Location = New System.Drawing.Point(320, 200)
            Me.MyCancelButton.Name = "_cancelButton"
            Me.MyCancelButton.Size = New System.Drawing.Size(75, 23)
            Me.MyCancelButton.TabIndex = 8
            Me.MyCancelButton.Text = "Cancel"
            Me.MyCancelButton.Visible = False
            '
            '_previousButton
            '
            Me.MyPreviousButton.Enabled = False
            Me.MyPreviousButton.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.MyPreviousButton.Location = New System.Drawing.Point(120, 56)
            Me.MyPreviousButton.Name = "_previousButton"
            Me.MyPreviousButton.Size = New System.Drawing.Size(75, 23)
            Me.MyPreviousButton.TabIndex = 7
            Me.MyPreviousButton.Text = "Previous"
            Me.MyPreviousButton.Visible = False
            '
            'CustomThesaurusControl
            '
            Me.Controls.Add(Me.MyCancelButton)
            Me.Controls.Add(Me.MyLookupButton)
            Me.Controls.Add(Me.MyReplaceButton)
            Me.Controls.Add(Me.MyLabel3)
            Me.Controls.Add(Me.MySynonymsListBox)
            Me.Controls.Add(Me.MyMeaningsListBox)
            Me.Controls.Add(Me.MyLabel2)
            Me.Controls.Add(Me.MyLookedUpList)
            Me.Controls.Add(Me.MyLabel1)
            Me.Controls.Add(Me.MyReplaceTextBox)
            Me.Controls.Add(Me.MyPreviousButton)
            Me.Name = "CustomThesaurusControl"
            Me.Size = New System.Drawing.Size(408, 208)
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub

    End Class
End Namespace
