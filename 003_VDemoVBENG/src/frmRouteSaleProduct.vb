''' <summary>
''' Product screen opened from the route-sale list. Label12 shows the product code.
''' </summary>
Public Class frmRouteSaleProduct

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Come back to previous screen
        Close()
    End Sub

End Class
