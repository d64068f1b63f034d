''' <summary>
''' Format > Border: edits a copy of a worksheet's page border. OpenBorderDialog applies the
''' copy to the active worksheet when RadioButtonActive is checked, else to all open worksheets.
''' </summary>
Public Class FormBorder
    Private _myBorderProperties As New BorderProperties

    Public Property MyBorderProperties() As BorderProperties
        Get
            Return _myBorderProperties
        End Get
        Set(ByVal value As BorderProperties)
            _myBorderProperties = value
        End Set
    End Property

    Private Sub FormBorderLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckBoxVisible.Checked = MyBorderProperties.Visible
        PanelColor.BackColor = MyBorderProperties.MyColor
        ' The list holds W1 to W10, so the item index is one less than the enumeration value.
        ComboBoxLineWidth.SelectedIndex = Math.Max(CInt(MyBorderProperties.LineWidth) - 1, 0)
    End Sub

    Private Sub ButtonOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
        MyBorderProperties.Visible = CheckBoxVisible.Checked
        MyBorderProperties.MyColor = PanelColor.BackColor
        MyBorderProperties.LineWidth = CType(ComboBoxLineWidth.SelectedIndex + 1, LineWidthEnumeration)
    End Sub

    Private Sub ButtonColorClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonColor.Click
        Using c As New ColorDialog
            c.Color = PanelColor.BackColor
            c.CustomColors = MySettings.AppSettings.CustomColors
            If c.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                PanelColor.BackColor = c.Color
                MySettings.AppSettings.CustomColors = c.CustomColors
            End If
        End Using
    End Sub

End Class
