''' <summary>
''' Tools > Calendar: a month calendar to look up dates while preparing worksheets.
''' </summary>
Public Class FormCalendar

End Class
