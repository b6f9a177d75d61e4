''' <summary>
''' Start screen: opens the route-sale, meter-reading and parts (EOS) screens.
''' </summary>
Public Class frmMenu

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim RouteSales As New frmRouteSales
        RouteSales.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The detail screen writes back to this list through Common.meterReading.
        Common.meterReading = New frmMeterReading
        Common.meterReading.Show()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim EOS As New frmEOS
        EOS.Show()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Close()
    End Sub

End Class
