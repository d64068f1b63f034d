''' <summary>
''' Export as PDF: chooses the worksheet, the answer key, or both. Activity.ExportAsPdf reads the
''' two check boxes after OK and stops when neither is ticked.
''' </summary>
Public Class FormExportPdf

End Class
