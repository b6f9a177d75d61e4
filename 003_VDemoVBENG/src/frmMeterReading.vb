' Loads customers from MeterReading.txt into a four-column list and opens a modal detail screen
' for the activated row. Each comma-separated line fills the Customer and Prev. Meter columns, and
' the Current Meter and Status columns start blank. The row's Tag keeps the whole field array, so
' the detail screen can show the address, operator and previous consumption that no column holds.
' The detail screen writes back into this list through Common.meterReading, so that field must
' point at this instance.
Imports System.IO
''' <summary>
''' Meter-reading list, one row per line of MeterReading.txt
''' (Customer,Address,Operator,PreviousMeter,PreviousConsumption). The detail screen of a row
''' writes the current reading and the status back into it.
''' </summary>
Public Class frmMeterReading

    Private Sub frmMeterReading_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ListView1.View = View.Details
        ListView1.Columns.Add("Customer", 72, HorizontalAlignment.Left)
        ' The column order fixes the SubItems indexes, with 2 for Current Meter and 3 for Status.
        ListView1.Columns.Add("Prev. Meter", 56, HorizontalAlignment.Left)
        ListView1.Columns.Add("Current Meter", 56, HorizontalAlignment.Left)
        ListView1.Columns.Add("Status", 40, HorizontalAlignment.Left)

        Try
            Dim Reader As StreamReader = File.OpenText(Common.PathFolder & "MeterReading.txt")
            Dim str As String = Reader.ReadLine()
            While Not (str Is Nothing)
                Dim Fields() As String = str.Split(","c)
                ' Current Meter and Status stay empty until the detail screen fills them.
                Dim lvi As New ListViewItem(New String() {Fields(0), Fields(3), "", ""})
                ' ItemActivate needs the full field array, so all five fields are kept here rather
                ' than only the two that are shown.
                lvi.Tag = Fields
                ListView1.Items.Add(lvi)
                str = Reader.ReadLine()
            End While
            Reader.Close()
        Catch exc As Exception
            MsgBox("File could not be opened or read." + ControlChars.CrLf + _
                  "Please verify that the filename is correct, and that you have read permissions for the desired directory." + _
                  ControlChars.CrLf + ControlChars.CrLf + "Exception: " + exc.Message)
        End Try
    End Sub

    Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.ItemActivate
        ' A line with fewer than five fields still loads, but here it throws on a missing index.
        Dim Fields() As String = CType(ListView1.FocusedItem.Tag, String())
        Dim Detail As New frmMeterReadingDetail

        Detail.Label3.Text = Fields(0)
        Detail.Label5.Text = Fields(1)
        Detail.Label7.Text = Fields(2)
        Detail.Label11.Text = Fields(3)
        Detail.Label14.Text = Fields(4)
        Detail.ShowDialog()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()
    End Sub

End Class
