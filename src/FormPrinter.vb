' Lets the user pick an installed printer and edit its driver properties, working on a private
' copy of the printer settings. The caller first calls one of the PrepareDialog overloads, which
' may deep-clone a document's or settings object into MyPrinterSettings and then fill the printer
' combo box. Afterwards the caller reads MyPrinterSettings and PrinterChanged. Both the combo box
' handler and the properties button write the chosen printer name into that copy. The properties
' path also passes the copy to the native driver dialog and reloads it from the returned device
' mode.
Imports System.Drawing.Printing
Imports System.ComponentModel

Public Class FormPrinter

#Region "Class-level declarations"

    ''' <summary>
    ''' Set to True when the selected printer name changes or the driver properties dialog is
    ''' opened; this class never sets it back to False.
    ''' </summary>
    Private _printerChanged As Boolean

    ''' <summary>
    ''' Receives every edit the form makes; the PrepareDialog overloads that take an argument
    ''' replace it with a deep clone, so the caller's object is not modified.
    ''' </summary>
    Private _myPrinterSettings As New PrinterSettings

#End Region

#Region "Properties"

    Public Property PrinterChanged() As Boolean
        Get
            Return _printerChanged
        End Get
        Set(ByVal value As Boolean)
            _printerChanged = value
        End Set
    End Property

    Public Property MyPrinterSettings() As PrinterSettings
        Get
            Return _myPrinterSettings
        End Get
        Set(ByVal value As PrinterSettings)
            _myPrinterSettings = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Keeps whatever MyPrinterSettings already holds, by default a new PrinterSettings, and
    ''' preselects that printer's name.
    ''' </summary>
    Public Sub PrepareDialog()
        LoadPrinters()
    End Sub

    Public Sub PrepareDialog(ByVal printDocument As PrintDocument)
        Me.MyPrinterSettings = CType(Utilities.DeepClone(printDocument.PrinterSettings), PrinterSettings)
        ' PrintDocument keeps its own DefaultPageSettings apart from
        ' PrinterSettings.DefaultPageSettings, so the document's orientation, paper size and paper
        ' source are copied over explicitly.
        Me.MyPrinterSettings.DefaultPageSettings.Landscape = printDocument.DefaultPageSettings.Landscape
        Me.MyPrinterSettings.DefaultPageSettings.PaperSize = printDocument.DefaultPageSettings.PaperSize
        Me.MyPrinterSettings.DefaultPageSettings.PaperSource = printDocument.DefaultPageSettings.PaperSource

        LoadPrinters()
    End Sub

    Public Sub PrepareDialog(ByVal printerSettings As PrinterSettings)
        Me.MyPrinterSettings = CType(Utilities.DeepClone(printerSettings), PrinterSettings)

        LoadPrinters()
    End Sub

    Private Sub LoadPrinters()
        Dim strPrinter As String = String.Empty

        ' Load each of the available printer
        For Each strPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ComboBoxPrinters.Items.Add(strPrinter)

            ' Initialize list and combos with default values
            If strPrinter = MyPrinterSettings.PrinterName Then
                ' If no installed printer matches the stored name, nothing is preselected. Setting
                ' the text may raise SelectedIndexChanged, but the name then equals PrinterName,
                ' so PrinterChanged stays False.
                ComboBoxPrinters.Text = strPrinter
            End If
        Next strPrinter
    End Sub

    Private Sub ButtonPrinterPropertiesClick(ByVal sender As System.Object, ByVal e As _
        System.EventArgs) Handles ButtonPrinterProperties.Click
        ' An index of -1 means no printer is selected, so there is no name to apply.
        If ComboBoxPrinters.SelectedIndex <> -1 Then
            If MyPrinterSettings.PrinterName <> ComboBoxPrinters.Text Then
                MyPrinterSettings.PrinterName = ComboBoxPrinters.Text
            End If

            ' PrinterChanged is set even if the user cancels the driver dialog.
            If MyPrinterSettings.IsValid Then
                OpenPrinterPropertiesDialog(MyPrinterSettings)
                Me.PrinterChanged = True
            Else
                Utilities.ShowInfoMessage(My.Resources.MessageInvalidPrinterSettings)
            End If
        Else
            Utilities.ShowInfoMessage(My.Resources.MessageSelectPrinter)
        End If
    End Sub

    Private Sub OpenPrinterPropertiesDialog(ByVal settings As PrinterSettings)
        If settings Is Nothing Then
            Throw New ArgumentNullException("settings")
        End If

        ' Both start as IntPtr.Zero, so Finally skips GlobalFree when GetHdevmode throws.
        Dim hDevMode As IntPtr
        Dim pDevMode As IntPtr

        Try
            ' Retrieves the printer settings for the current printer
            hDevMode = settings.GetHdevmode(settings.DefaultPageSettings)

            ' Sets up the default pointer
            pDevMode = NativeMethods.GlobalLock(hDevMode)

            ' The same locked buffer is passed as input and output, so the driver reads the
            ' current device mode and writes the user's choices back into it.
            Dim resultSet As Integer = NativeMethods.DocumentProperties(Me.Handle, IntPtr.Zero, settings.PrinterName, pDevMode, _
                pDevMode, 14)
            If resultSet = 0 Then
            End If

            ' The buffer is unlocked before SetHdevmode reads from the handle.
            Dim resultUnset As Integer = NativeMethods.GlobalUnlock(hDevMode)
            If resultUnset = 0 Then
            End If

            ' Update the PrinterSettings object
            settings.SetHdevmode(hDevMode)
            ' Reloading the page settings as well carries the orientation and paper choices from
            ' the driver dialog into DefaultPageSettings.
            settings.DefaultPageSettings.SetHdevmode(hDevMode)
        Catch ex As InvalidPrinterException
            Utilities.ShowWarningMessage(My.Resources.MessagePrinterPropertiesNotAccessed)

            Exit Sub
        Catch ex As Win32Exception
            Utilities.ShowWarningMessage(My.Resources.MessagePrinterPropertiesNotAccessed)

            Exit Sub
        Catch ex As ArgumentException
            Utilities.ShowWarningMessage(My.Resources.MessagePrinterPropertiesNotAccessed)

            Exit Sub
        Catch ex As NotImplementedException
            ' Mono has no printer driver window: GetHdevmode is not implemented there.
            Utilities.ShowWarningMessage(My.Resources.MessagePrinterPropertiesNotAccessed)

            Exit Sub
        Finally
            ' The handle from GetHdevmode belongs to this method and is freed on every path
            ' where it was obtained, including the warning exits.
            If hDevMode <> IntPtr.Zero Then NativeMethods.GlobalFree(hDevMode)
            ' Repaints the form after the driver window closes.
            Me.Refresh()
        End Try
    End Sub

    Private Sub ComboBoxPrintersSelectedIndexChanged(ByVal sender As System.Object, ByVal e As _
        System.EventArgs) Handles ComboBoxPrinters.SelectedIndexChanged
        ' Comparing first avoids flagging a change when the selection is set to the printer
        ' already stored.
        If ComboBoxPrinters.Text <> MyPrinterSettings.PrinterName Then
            MyPrinterSettings.PrinterName = ComboBoxPrinters.Text
            Me.PrinterChanged = True
        End If
    End Sub

#End Region

End Class
