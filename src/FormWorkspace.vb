' Designer-generated part of the workspace form: it releases the form's component container on
' disposal and declares the form's menu items, toolbar button and image list. It also holds
' private per-form state, which are Boolean flags, a list box and the current Activity.
Imports Crownwood.DotNetMagic.Common
Imports System
Imports System.Threading
Imports System.Resources
Imports System.Windows.Forms
Imports Crownwood.DotNetMagic.Controls
Imports System.Drawing.Printing
Imports AYTstudios.Core.CommonObjects

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormWorkspace
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose call, not on finalization, and
        ' only if any components were registered.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base class is disposed whatever the flag is, so the form's own handle and child
        ' controls are freed after the container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses bind to these items' events.
    ''' </summary>
    Friend WithEvents ToolStripMenuItemZallaLornologiesOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemZallaLornologiesCommunityForums As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPrinter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemBadWordFilter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageListPropertyGrid As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripMenuItemPdf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllButThisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllWithoutSavingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBorder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemBackground As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonBackground As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Dim at class level declares a Private field, which starts as False.
    ''' </summary>
    Dim m_BlockComboZoomEvent As Boolean
    Private m_ZoomList As ListBox

#Region "variables"
    ''' <summary>
    ''' These flags start as False and _objActiveActivity starts as Nothing until assigned.
    ''' </summary>
    Private m_editorIsOpen As Boolean
    Private _objActiveActivity As Activity
    Private _allowTabProcessing As Boolean
    Private _loadingSavedActivity As Boolean
#End Region

End Class
