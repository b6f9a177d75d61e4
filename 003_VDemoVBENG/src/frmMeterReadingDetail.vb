' Lets an operator enter a customer's current meter reading, print a receipt for it and record it
' in the meter reading list. On load, the remark combo box is filled from remarks.txt in
' Common.PathFolder, with each line's date prefix removed. Button1 checks the new reading, prints
' through the shared printer Api object, then writes the reading and "Done" into the row focused
' in Common.meterReading's list. Button2 appends the remark to the file if it is new and stores
' the reading without marking the row done. Button3 closes without changing the list.
Imports Obbetia.PrinterLibNet

Public Class frmMeterReadingDetail
    ''' <summary>
    ''' One printer Api instance serves every print; within a Button1 click, every PRNTextOut call
    ''' comes after PRNOpen and before PRNClose.
    ''' </summary>
    Dim Print As New Api
    Dim strInputCharANK() As Char = {ChrW(27), "Y"c, ChrW(1)}
    ''' <summary>
    ''' Sent after each line of text to end that line; several in a row leave blank lines on the
    ''' receipt.
    ''' </summary>
    Dim strCR() As Char = {ControlChars.Cr}
    Private Sub frmMeterReadingDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both inputs start empty on every opening; only the combo box's drop-down list is filled
        ' from the file.
        TextBox1.Text = ""
        ComboBox1.Text = ""
        Try
            Dim s As String
            Dim strFindComma As Integer
            Dim oRead As System.IO.StreamReader = System.IO.File.OpenText(Common.PathFolder & "remarks.txt")
            ' Loop until end of file
            s = oRead.ReadLine
            Do Until s Is Nothing
                strFindComma = s.IndexOf(",")
                ' Each line is "date,remark": only the text after the first comma is kept, so a
                ' remark may hold commas. A line with no comma is kept whole.
                Dim strNoDate As String = s.Substring(strFindComma + 1) ' ไม่เอาวันที่
                ' A line such as "x," leaves nothing after the comma and adds no item.
                If strNoDate <> "" Then
                    ComboBox1.Items.Add(strNoDate)
                End If
                s = oRead.ReadLine
            Loop
            ' Clean up.
            If Not oRead Is Nothing Then oRead.Close()
        Catch exError As Exception
            MsgBox("File could not be opened or read." & vbCrLf & _
            "Please verify that the filename is correct, and that you have read " & _
            "permissions for the desired directory." & vbCrLf & vbCrLf & _
            "Exception: " & exError.Message)
        Finally
        End Try
        ' Focus goes to the reading box whether or not the file could be read.
        TextBox1.Focus()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Val takes the leading number and gives 0 for non-numeric text; an equal reading is
        ' rejected too, so a previous 120 with 120 entered fails, while 125 prints.
        If Val(Label11.Text) >= Val(TextBox1.Text) Then
            MsgBox("Invalid Current Meter input")
        Else
            Print.PRNOpen()
            Print.PRNTextOut(3, strInputCharANK)
            Print.PRNTextOut(0, ChrW(27) & "O" & ChrW(2)) '  Font 12 
            Print.PRNTextOut(0, ChrW(27) & "S" & ChrW(2) & ChrW(2)) ' Double Width 
            Print.PRNTextOut(0, "================================")
            Print.PRNTextOut(1, strCR)

            ' print company name
            Print.PRNTextOut(0, "      DORDARIO GAS READING CO.,Ltd.")
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(0, "                                ")
            Print.PRNTextOut(1, strCR)

            ' Back to the smaller font and normal width for the detail lines.
            Print.PRNTextOut(0, ChrW(27) & "O" & ChrW(0)) '  Font 10 
            Print.PRNTextOut(0, ChrW(27) & "S" & ChrW(0) & ChrW(0))

            Print.PRNTextOut(0, "Date & Time : " & Date.Now)
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(0, ChrW(27) & "S" & ChrW(2) & ChrW(2)) ' Double Width 
            Print.PRNTextOut(0, "Customer : " & Label3.Text)
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(0, ChrW(27) & "S" & ChrW(0) & ChrW(0))
            Print.PRNTextOut(0, "Address : " & Label5.Text)
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(0, "Prev.Meter value : " & Label11.Text & "m3")
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(0, "Prev.consumption : " & Label14.Text & "m3")
            Print.PRNTextOut(1, strCR)

            Print.PRNTextOut(0, ChrW(27) & "S" & ChrW(1) & ChrW(1)) ' 1/3
            Print.PRNTextOut(0, "Current Meter       : " & TextBox1.Text & "m3")
            Print.PRNTextOut(1, strCR)
            ' Consumption is current minus previous, so 125 and 120 print "5m3".
            Print.PRNTextOut(0, "Current consumption : " & (Val(TextBox1.Text) - Val(Label11.Text)).ToString & "m3")
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(0, "                      (@$3.00)")
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(0, ChrW(27) & "S" & ChrW(2) & ChrW(2)) ' Double Width 
            ' Payment uses the same fixed rate of 3 per m3 shown on the line above, so 5 m3 prints
            ' "Payment  $15".
            Print.PRNTextOut(0, "Payment  $" & ((Val(TextBox1.Text) - Val(Label11.Text)) * 3).ToString)
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(0, ChrW(27) & "S" & ChrW(0) & ChrW(0))

            Print.PRNTextOut(0, "Remarks  : " & ComboBox1.Text)
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(0, "Operator : " & Label7.Text)
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(1, strCR)
            Print.PRNTextOut(1, strCR)
            ' Four line ends in a row leave blank space after the operator line before the printer
            ' is closed.
            Print.PRNTextOut(1, strCR)
            Print.PRNClose()

            ' The focused row of the list gets the reading in sub-item 2 and "Done" in sub-item 3,
            ' only after the receipt has printed.
            Common.meterReading.ListView1.Items.Item(Common.meterReading.ListView1.FocusedItem.Index).SubItems(2).Text = TextBox1.Text
            Common.meterReading.ListView1.Items.Item(Common.meterReading.ListView1.FocusedItem.Index).SubItems(3).Text = "Done"
            Me.Close()
        End If
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim s As String
        Dim strFindComma As Integer
        Dim bAddNewRemark As Boolean = True

        Try
            Dim oRead As System.IO.StreamReader = System.IO.File.OpenText(Common.PathFolder & "remarks.txt")

            s = oRead.ReadLine
            Do Until s Is Nothing
                ' The whole file is scanned, and any earlier line whose text after the first comma
                ' matches exactly, case included, stops the remark being written again.
                strFindComma = s.IndexOf(",")
                Dim strNoDate As String = s.Substring(strFindComma + 1)
                If strNoDate = ComboBox1.Text Then
                    bAddNewRemark = False
                End If
                s = oRead.ReadLine
            Loop
            oRead.Close()
            If bAddNewRemark = True Then
                Dim oWrite As System.IO.StreamWriter = System.IO.File.AppendText(Common.PathFolder & "remarks.txt")
                ' The remark is dated like the others. An empty one leaves nothing after the comma,
                ' which Load skips.
                oWrite.WriteLine(Format(Date.Now, "yyyy/MM/dd") & "," & ComboBox1.Text)

                oWrite.Close()
            End If

            ' Clean up.
            If Not oRead Is Nothing Then oRead.Close()
        Catch exError As Exception
            MsgBox("File could not be opened or read." & vbCrLf & _
            "Please verify that the filename is correct, and that you have read " & _
            "permissions for the desired directory." & vbCrLf & vbCrLf & _
            "Exception: " & exError.Message)
        Finally
        End Try

        ' Runs even when the file step failed, since it follows the Try block; it stores the
        ' reading unchecked and leaves the row's status as it was.
        Common.meterReading.ListView1.Items.Item(Common.meterReading.ListView1.FocusedItem.Index).SubItems(2).Text = TextBox1.Text
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Closes the form and leaves the list row unchanged.
        Me.Close()
    End Sub

End Class
