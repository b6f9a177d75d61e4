' Lists parts from EOS.txt in the shared lib folder and opens a modal detail screen for the part
' the user activates. The load reads the file line by line, splits each line at commas and shows
' only its first two fields as the row's two columns. Activation reads those two cells back from
' the focused row and hands them to the detail screen's labels before showing it. Any read error
' becomes a message box; rows added before the error stay in the list.
Imports System.IO
''' <summary>
''' Parts list, one row per line of EOS.txt with its part number and part name. A row opens the
''' detail screen of that part.
''' </summary>
Public Class frmEOS

    Private Sub frmEOS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ListView1.View = View.Details
        ListView1.Columns.Add("Part Number", 100, HorizontalAlignment.Left)
        ListView1.Columns.Add("Part Name", 120, HorizontalAlignment.Left)

        Try
            ' A missing file throws here, and the load stops before any row is added.
            Dim Reader As StreamReader = File.OpenText(Common.PathFolder & "EOS.txt")
            Dim str As String = Reader.ReadLine()
            While Not (str Is Nothing)
                ' A line without a comma yields a single field, so Fields(1) throws and the Catch
                ' ends the load at that line.
                Dim Fields() As String = str.Split(","c)
                ListView1.Items.Add(New ListViewItem(New String() {Fields(0), Fields(1)}))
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
        Dim Detail As New frmEOSDetail

        ' The activated row is the focused one, so the focus must be on it when ItemActivate
        ' fires.
        Detail.Label4.Text = ListView1.FocusedItem.SubItems(0).Text
        Detail.Label6.Text = ListView1.FocusedItem.SubItems(1).Text
        Detail.ShowDialog()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Come back to previous screen
        Close()
    End Sub

End Class
