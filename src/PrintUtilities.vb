Option Strict On
Option Explicit On
Imports System.Drawing.Printing
'Note that when run on laptop w/o printer paper sizes are as follows:
'Executive 7.25,10.5
'Legal    8.5,14
'Letter   8.5,11
Friend Module PrintUtilities
    ''' <summary>
    ''' Copies stored page settings onto AppPrinterSettings. With no printer installed, it only
    ''' makes sure a paper name exists, defaulting to "Letter".
    ''' </summary>
    Public Sub SetApplicationPrinterAndPageSettings()
        'pass printer setting based on what the user has on this machine

        If Not (PrinterInstalled()) Then
            If MySettings.AppSettings.CurrentPageSettings.PaperName = String.Empty Then
                MySettings.AppSettings.CurrentPageSettings.PaperName = "Letter"
            End If
            Return
        End If
        Dim paperSizeSet As Boolean
        'PrinterSettings
        If MySettings.AppSettings.CurrentPrinterSettings.PrinterName <> String.Empty Then
            ' A stored printer name is applied only if it is still valid. Otherwise
            ' AppPrinterSettings keeps its current printer.
            If IsValidPrinter(MySettings.AppSettings.CurrentPrinterSettings.PrinterName) Then
                MySettings.AppPrinterSettings.PrinterName = MySettings.AppSettings.CurrentPrinterSettings.PrinterName
            End If
        End If
        'Page settings
        '1. Paper Size
        If MySettings.AppSettings.CurrentPageSettings.PaperName.Trim <> String.Empty Then
            Try
                For Each candidateSize As PaperSize In MySettings.AppPrinterSettings.PaperSizes
                    ' Papers are matched by PaperKind name, the same form
                    ' SaveApplicationPrinterAndPageSettings stores. If enumeration throws,
                    ' paperSizeSet stays False and the custom size below is used.
                    ' Custom papers are not matched here; they are rebuilt below from the stored size.
                    If candidateSize.Kind <> PaperKind.Custom AndAlso CType(candidateSize.Kind, PaperKind).ToString = MySettings.AppSettings.CurrentPageSettings.PaperName.Trim Then
                        MySettings.AppPrinterSettings.DefaultPageSettings.PaperSize = candidateSize
                        paperSizeSet = True
                        Exit For
                    End If
                Next
            Catch ex As Drawing.Printing.InvalidPrinterException
            Catch ex As AccessViolationException
            End Try
            If Not (paperSizeSet) Then
                ' Width and height are in hundredths of an inch, as PaperSize expects; for
                ' example, Letter is 850 by 1100.
                Dim newPageSize As New PaperSize(MySettings.AppSettings.CurrentPageSettings.PaperName, MySettings.AppSettings.CurrentPageSettings.PaperWidth, MySettings.AppSettings.CurrentPageSettings.PaperHeight)
                MySettings.AppPrinterSettings.DefaultPageSettings.PaperSize = newPageSize
            End If
        End If
        '2. PaperSource
        Try
            If MySettings.AppSettings.CurrentPageSettings.PaperSource <> String.Empty Then
                ' The printer's paper source with the stored name is selected, if present.
                For Each candidateSource As PaperSource In MySettings.AppPrinterSettings.PaperSources
                    If candidateSource.SourceName = MySettings.AppSettings.CurrentPageSettings.PaperSource Then
                        MySettings.AppPrinterSettings.DefaultPageSettings.PaperSource = candidateSource
                        Exit For
                    End If
                Next
            End If
        Catch ex As Drawing.Printing.InvalidPrinterException
        Catch ex As AccessViolationException
        End Try
        '3. landscape
        MySettings.AppPrinterSettings.DefaultPageSettings.Landscape = MySettings.AppSettings.CurrentPageSettings.Landscape
        '4 margins
        MySettings.AppPrinterSettings.DefaultPageSettings.Margins.Left = MySettings.AppSettings.CurrentPageSettings.MarginLeft
        MySettings.AppPrinterSettings.DefaultPageSettings.Margins.Top = MySettings.AppSettings.CurrentPageSettings.MarginTop
        MySettings.AppPrinterSettings.DefaultPageSettings.Margins.Right = MySettings.AppSettings.CurrentPageSettings.MarginRight
        MySettings.AppPrinterSettings.DefaultPageSettings.Margins.Bottom = MySettings.AppSettings.CurrentPageSettings.MarginBottom
    End Sub
    ''' <summary>
    ''' Leaves the stored settings unchanged when no printer is installed, when the settings are
    ''' invalid, or when the check itself fails.
    ''' </summary>
    Public Sub SaveApplicationPrinterAndPageSettings()
        Try
            If Not (PrinterInstalled()) Then
                Return
            Else
                If Not (MySettings.AppPrinterSettings.IsValid) Then
                    Return
                End If
            End If
        Catch ex As AccessViolationException
            Return
        End Try

        'PrinterSettings
        MySettings.AppSettings.CurrentPrinterSettings.PrinterName = MySettings.AppPrinterSettings.PrinterName
        'Paper Size
        Try
            ' Stored as a kind name such as "Letter" so it can be matched against PaperKind names
            ' when the settings are loaded; a custom paper is stored under its own name.
            MySettings.AppSettings.CurrentPageSettings.PaperName = If(MySettings.AppPrinterSettings.DefaultPageSettings.PaperSize.Kind = PaperKind.Custom, MySettings.AppPrinterSettings.DefaultPageSettings.PaperSize.PaperName, CType(MySettings.AppPrinterSettings.DefaultPageSettings.PaperSize.Kind, PaperKind).ToString)
            MySettings.AppSettings.CurrentPageSettings.PaperWidth = MySettings.AppPrinterSettings.DefaultPageSettings.PaperSize.Width
            MySettings.AppSettings.CurrentPageSettings.PaperHeight = MySettings.AppPrinterSettings.DefaultPageSettings.PaperSize.Height
        Catch ex As Drawing.Printing.InvalidPrinterException
        Catch ex As AccessViolationException
        End Try
        'PaperSource
        Try

            MySettings.AppSettings.CurrentPageSettings.PaperSource = MySettings.AppPrinterSettings.DefaultPageSettings.PaperSource.SourceName

        Catch ex As Drawing.Printing.InvalidPrinterException
        Catch ex As AccessViolationException
        Catch ex As System.ComponentModel.Win32Exception
        End Try
        'landscape
        MySettings.AppSettings.CurrentPageSettings.Landscape = MySettings.AppPrinterSettings.DefaultPageSettings.Landscape
        'margins
        MySettings.AppSettings.CurrentPageSettings.MarginLeft = MySettings.AppPrinterSettings.DefaultPageSettings.Margins.Left
        MySettings.AppSettings.CurrentPageSettings.MarginTop = MySettings.AppPrinterSettings.DefaultPageSettings.Margins.Top
        MySettings.AppSettings.CurrentPageSettings.MarginRight = MySettings.AppPrinterSettings.DefaultPageSettings.Margins.Right
        MySettings.AppSettings.CurrentPageSettings.MarginBottom = MySettings.AppPrinterSettings.DefaultPageSettings.Margins.Bottom

    End Sub
    ''' <summary>
    ''' Mono's printer Graphics has an empty clip in its Display unit, so text drawn into a
    ''' rectangle is cut away; it draws text in points whatever the unit (100/72 too large) and
    ''' ignores OriginAtMargins. In points scaled by 0.72 a unit is still a hundredth of an inch,
    ''' and moved by left and top the page prints as the preview shows it. The transform is set,
    ''' not added to, as Mono keeps one Graphics for all pages. A Graphics with a clip (a preview,
    ''' Windows' printer) is left as it is.
    ''' </summary>
    Public Sub SetPrinterPageUnit(ByVal g As Graphics, Optional ByVal left As Single = 0, Optional ByVal top As Single = 0)
        If Not g.VisibleClipBounds.IsEmpty Then Return
        g.PageUnit = GraphicsUnit.Point
        g.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, left * 0.72F, top * 0.72F)
    End Sub

    Public Function PrinterInstalled() As Boolean
        Try
            ' If the installed printers cannot be listed, that is treated as no printer.
            If PrinterSettings.InstalledPrinters.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As System.ComponentModel.Win32Exception
            Return False
        End Try
    End Function
    Public Function IsValidPrinter(ByVal printerName As String) As Boolean
        If Not (PrinterInstalled()) Then Return False
        ' The temporary document is disposed on every path, including the exception path.
        Dim doc As New PrintDocument()
        Try
            doc.PrinterSettings.PrinterName = printerName
            Return doc.PrinterSettings.IsValid
        Catch e As InvalidPrinterException
            Return False
        Finally
            doc.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Returns False only when cloning the settings raises Win32Exception. The clone is discarded
    ''' either way.
    ''' </summary>
    Public Function PrinterSettingsIsAccessible(ByVal settings As System.Drawing.Printing.PrinterSettings) As Boolean
        'from msdn: Retrieves an object from the list of installed printers. Potentially slow, as it creates a new thread to retrieve the data.
        Dim tempHold As System.Drawing.Printing.PrinterSettings = Nothing
        Try
            tempHold = CType(DeepClone(settings), System.Drawing.Printing.PrinterSettings)
        Catch ex As System.ComponentModel.Win32Exception
            Return False
        Finally
            If Not (tempHold Is Nothing) Then
                tempHold = Nothing
            End If
        End Try
        Return True
    End Function
End Module
