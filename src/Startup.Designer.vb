<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Startup
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PanelBorder As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Startup))
        Me.PanelBorder = New System.Windows.Forms.Panel
        Me.PanelText = New System.Windows.Forms.Panel
        Me.PictureBoxTutorials = New System.Windows.Forms.PictureBox
        Me.LinkLabelTutorials = New System.Windows.Forms.LinkLabel
        Me.PanelEvaluation = New System.Windows.Forms.Panel
        Me.LabelEvaluation = New System.Windows.Forms.Label
        Me.PictureBoxWatermark = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PanelLine2 = New System.Windows.Forms.Panel
        Me.PanelLine1 = New System.Windows.Forms.Panel
        Me.LinkLabelWizard = New System.Windows.Forms.LinkLabel
        Me.PictureBoxWizard = New System.Windows.Forms.PictureBox
        Me.PictureBoxThumbnailForums = New System.Windows.Forms.PictureBox
        Me.LabelText4 = New System.Windows.Forms.Label
        Me.PictureBoxThumbnailWebsite = New System.Windows.Forms.PictureBox
        Me.PictureBoxThumbnailDiagram = New System.Windows.Forms.PictureBox
        Me.PictureBoxArrows = New System.Windows.Forms.PictureBox
        Me.LabelText1 = New System.Windows.Forms.Label
        Me.LinkLabelLeastYouNeedToKnow = New System.Windows.Forms.LinkLabel
        Me.LabelText2 = New System.Windows.Forms.Label
        Me.LinkLabelForums = New System.Windows.Forms.LinkLabel
        Me.LinkLabelWebsite = New System.Windows.Forms.LinkLabel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PanelBorder.SuspendLayout()
        Me.PanelText.SuspendLayout()
        CType(Me.PictureBoxTutorials, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEvaluation.SuspendLayout()
        CType(Me.PictureBoxWatermark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxThumbnailForums, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxThumbnailWebsite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxThumbnailDiagram, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxArrows, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBorder
        '
        Me.PanelBorder.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PanelBorder.Controls.Add(Me.PanelText)
        Me.PanelBorder.Controls.Add(Me.Panel3)
        Me.PanelBorder.Controls.Add(Me.Panel2)
        Me.PanelBorder.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.PanelBorder, "PanelBorder")
        Me.PanelBorder.Name = "PanelBorder"
        '
        'PanelText
        '
        resources.ApplyResources(Me.PanelText, "PanelText")
        Me.PanelText.BackColor = System.Drawing.Color.White
        Me.PanelText.Controls.Add(Me.PictureBoxTutorials)
        Me.PanelText.Controls.Add(Me.LinkLabelTutorials)
        Me.PanelText.Controls.Add(Me.PanelEvaluation)
        Me.PanelText.Controls.Add(Me.PictureBoxWatermark)
        Me.PanelText.Controls.Add(Me.PictureBox3)
        Me.PanelText.Controls.Add(Me.PictureBox2)
        Me.PanelText.Controls.Add(Me.PictureBox1)
        Me.PanelText.Controls.Add(Me.PanelLine2)
        Me.PanelText.Controls.Add(Me.PanelLine1)
        Me.PanelText.Controls.Add(Me.LinkLabelWizard)
        Me.PanelText.Controls.Add(Me.PictureBoxWizard)
        Me.PanelText.Controls.Add(Me.PictureBoxThumbnailForums)
        Me.PanelText.Controls.Add(Me.LabelText4)
        Me.PanelText.Controls.Add(Me.PictureBoxThumbnailWebsite)
        Me.PanelText.Controls.Add(Me.PictureBoxThumbnailDiagram)
        Me.PanelText.Controls.Add(Me.PictureBoxArrows)
        Me.PanelText.Controls.Add(Me.LabelText1)
        Me.PanelText.Controls.Add(Me.LinkLabelLeastYouNeedToKnow)
        Me.PanelText.Controls.Add(Me.LabelText2)
        Me.PanelText.Controls.Add(Me.LinkLabelForums)
        Me.PanelText.Controls.Add(Me.LinkLabelWebsite)
        Me.PanelText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PanelText.Name = "PanelText"
        '
        'PictureBoxTutorials
        '
        Me.PictureBoxTutorials.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxTutorials.Image = My.Resources.Resources.tutorials
        resources.ApplyResources(Me.PictureBoxTutorials, "PictureBoxTutorials")
        Me.PictureBoxTutorials.Name = "PictureBoxTutorials"
        Me.PictureBoxTutorials.TabStop = False
        '
        'LinkLabelTutorials
        '
        Me.LinkLabelTutorials.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.LinkLabelTutorials, "LinkLabelTutorials")
        Me.LinkLabelTutorials.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabelTutorials.LinkColor = System.Drawing.Color.SteelBlue
        Me.LinkLabelTutorials.Name = "LinkLabelTutorials"
        Me.LinkLabelTutorials.TabStop = True
        '
        'PanelEvaluation
        '
        Me.PanelEvaluation.BackColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.PanelEvaluation.Controls.Add(Me.LabelEvaluation)
        resources.ApplyResources(Me.PanelEvaluation, "PanelEvaluation")
        Me.PanelEvaluation.Name = "PanelEvaluation"
        '
        'LabelEvaluation
        '
        Me.LabelEvaluation.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.LabelEvaluation, "LabelEvaluation")
        Me.LabelEvaluation.ForeColor = System.Drawing.Color.Maroon
        Me.LabelEvaluation.Name = "LabelEvaluation"
        '
        'PictureBoxWatermark
        '
        resources.ApplyResources(Me.PictureBoxWatermark, "PictureBoxWatermark")
        Me.PictureBoxWatermark.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxWatermark.Name = "PictureBoxWatermark"
        Me.PictureBoxWatermark.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.faststart
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.leastknow
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.titleschoolhouseonline2
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PanelLine2
        '
        resources.ApplyResources(Me.PanelLine2, "PanelLine2")
        Me.PanelLine2.BackColor = System.Drawing.Color.PowderBlue
        Me.PanelLine2.BackgroundImage = My.Resources.Resources.mylinepixel
        Me.PanelLine2.Name = "PanelLine2"
        '
        'PanelLine1
        '
        resources.ApplyResources(Me.PanelLine1, "PanelLine1")
        Me.PanelLine1.BackColor = System.Drawing.Color.PowderBlue
        Me.PanelLine1.BackgroundImage = My.Resources.Resources.mylinepixel
        Me.PanelLine1.Name = "PanelLine1"
        '
        'LinkLabelWizard
        '
        Me.LinkLabelWizard.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabelWizard.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabelWizard.LinkColor = System.Drawing.Color.SteelBlue
        resources.ApplyResources(Me.LinkLabelWizard, "LinkLabelWizard")
        Me.LinkLabelWizard.Name = "LinkLabelWizard"
        Me.LinkLabelWizard.TabStop = True
        '
        'PictureBoxWizard
        '
        Me.PictureBoxWizard.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxWizard.Image = My.Resources.Resources.Wizard
        resources.ApplyResources(Me.PictureBoxWizard, "PictureBoxWizard")
        Me.PictureBoxWizard.Name = "PictureBoxWizard"
        Me.PictureBoxWizard.TabStop = False
        '
        'PictureBoxThumbnailForums
        '
        Me.PictureBoxThumbnailForums.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxThumbnailForums.Image = My.Resources.Resources.forums
        resources.ApplyResources(Me.PictureBoxThumbnailForums, "PictureBoxThumbnailForums")
        Me.PictureBoxThumbnailForums.Name = "PictureBoxThumbnailForums"
        Me.PictureBoxThumbnailForums.TabStop = False
        '
        'LabelText4
        '
        Me.LabelText4.BackColor = System.Drawing.Color.Transparent
        Me.LabelText4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.LabelText4, "LabelText4")
        Me.LabelText4.Name = "LabelText4"
        '
        'PictureBoxThumbnailWebsite
        '
        Me.PictureBoxThumbnailWebsite.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxThumbnailWebsite.Image = My.Resources.Resources.website
        resources.ApplyResources(Me.PictureBoxThumbnailWebsite, "PictureBoxThumbnailWebsite")
        Me.PictureBoxThumbnailWebsite.Name = "PictureBoxThumbnailWebsite"
        Me.PictureBoxThumbnailWebsite.TabStop = False
        '
        'PictureBoxThumbnailDiagram
        '
        Me.PictureBoxThumbnailDiagram.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxThumbnailDiagram.Image = My.Resources.Resources.bigpicturelite_thumbnail
        resources.ApplyResources(Me.PictureBoxThumbnailDiagram, "PictureBoxThumbnailDiagram")
        Me.PictureBoxThumbnailDiagram.Name = "PictureBoxThumbnailDiagram"
        Me.PictureBoxThumbnailDiagram.TabStop = False
        '
        'PictureBoxArrows
        '
        Me.PictureBoxArrows.Image = My.Resources.Resources.StartPageClickActivityButton
        resources.ApplyResources(Me.PictureBoxArrows, "PictureBoxArrows")
        Me.PictureBoxArrows.Name = "PictureBoxArrows"
        Me.PictureBoxArrows.TabStop = False
        '
        'LabelText1
        '
        Me.LabelText1.BackColor = System.Drawing.Color.Transparent
        Me.LabelText1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.LabelText1, "LabelText1")
        Me.LabelText1.Name = "LabelText1"
        '
        'LinkLabelLeastYouNeedToKnow
        '
        Me.LinkLabelLeastYouNeedToKnow.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabelLeastYouNeedToKnow.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabelLeastYouNeedToKnow.LinkColor = System.Drawing.Color.SteelBlue
        resources.ApplyResources(Me.LinkLabelLeastYouNeedToKnow, "LinkLabelLeastYouNeedToKnow")
        Me.LinkLabelLeastYouNeedToKnow.Name = "LinkLabelLeastYouNeedToKnow"
        Me.LinkLabelLeastYouNeedToKnow.TabStop = True
        '
        'LabelText2
        '
        Me.LabelText2.BackColor = System.Drawing.Color.Transparent
        Me.LabelText2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        resources.ApplyResources(Me.LabelText2, "LabelText2")
        Me.LabelText2.Name = "LabelText2"
        '
        'LinkLabelForums
        '
        Me.LinkLabelForums.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabelForums.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabelForums.LinkColor = System.Drawing.Color.SteelBlue
        resources.ApplyResources(Me.LinkLabelForums, "LinkLabelForums")
        Me.LinkLabelForums.Name = "LinkLabelForums"
        Me.LinkLabelForums.TabStop = True
        '
        'LinkLabelWebsite
        '
        Me.LinkLabelWebsite.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabelWebsite.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabelWebsite.LinkColor = System.Drawing.Color.SteelBlue
        resources.ApplyResources(Me.LinkLabelWebsite, "LinkLabelWebsite")
        Me.LinkLabelWebsite.Name = "LinkLabelWebsite"
        Me.LinkLabelWebsite.TabStop = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Lavender
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(181, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(206, Byte), Integer))
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Startup
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.PanelBorder)
        Me.Name = "Startup"
        resources.ApplyResources(Me, "$this")
        Me.PanelBorder.ResumeLayout(False)
        Me.PanelText.ResumeLayout(False)
        Me.PanelText.PerformLayout()
        CType(Me.PictureBoxTutorials, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEvaluation.ResumeLayout(False)
        CType(Me.PictureBoxWatermark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxWizard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxThumbnailForums, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxThumbnailWebsite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxThumbnailDiagram, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxArrows, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelText As System.Windows.Forms.Panel
    Friend WithEvents LinkLabelLeastYouNeedToKnow As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelForums As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBoxArrows As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxThumbnailDiagram As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxThumbnailWebsite As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxThumbnailForums As System.Windows.Forms.PictureBox
    Friend WithEvents LabelText4 As System.Windows.Forms.Label
    Friend WithEvents LabelText1 As System.Windows.Forms.Label
    Friend WithEvents LabelText2 As System.Windows.Forms.Label
    Friend WithEvents PictureBoxWizard As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabelWizard As System.Windows.Forms.LinkLabel
    Friend WithEvents PanelLine1 As System.Windows.Forms.Panel
    Friend WithEvents PanelLine2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents PanelEvaluation As System.Windows.Forms.Panel
    Friend WithEvents LabelEvaluation As System.Windows.Forms.Label
    Friend WithEvents PictureBoxTutorials As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabelTutorials As System.Windows.Forms.LinkLabel

End Class
