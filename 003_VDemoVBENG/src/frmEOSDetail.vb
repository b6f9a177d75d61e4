' Shows the detail for one item. The load handler scans EOS.txt under Common.PathFolder line by
' line and stops at the first line whose leading comma-separated field equals Label4's text. It
' copies two fields of that line into labels and six monthly quantities into a three-column list,
' pricing each month as the quantity times the price in Label12, rounded to a whole number.
' deleteTab cleans each extracted field, ColHeader builds the columns, and the button closes the
' form. Label4 must already hold its text when the form loads.
Imports System.IO
Public Class frmEOSDetail
    ''' <summary>
    ''' A list column whose text, width and alignment are all set in one constructor call; it also
    ''' carries an ascending flag.
    ''' </summary>
    Public Class ColHeader
        Inherits System.Windows.Forms.ColumnHeader
        Public ascending As Boolean
        ''' <summary>
        ''' The ascending flag is stored as given; the three calls in the load handler pass True.
        ''' </summary>
        Public Sub New(ByVal [text] As String, ByVal width As Integer, ByVal align As HorizontalAlignment, ByVal asc As Boolean)


            Me.Text = [text]
            Me.Width = width
            Me.TextAlign = align
            ascending = asc
        End Sub 'New
    End Class 'ColHeader
    ' ============================================================================
    '  Function:     deleteTab
    '                Remove white space located in head of string for PDA.
    '  Parameters:                                                        <In/Out>
    '                str           String                                     <-->
    '  Returns:      String
    ' ===========================================================================

    Private Function deleteTab(ByVal str As String) As String

        ' Trim strips spaces from both ends but not tabs, so a field that starts with a tab still
        ' needs the loop below. Trailing tabs are kept.
        str = Trim(str)
        ' The loop peels one leading space or tab per pass until neither is first. An empty string
        ' gives IndexOf -1 on both tests, so it returns at once.
        While str.IndexOf(" "c) = 0 Or str.IndexOf(ControlChars.Tab) = 0
            str = str.Substring(1)
        End While
        Return str

    End Function 'deleteTab
    Private Sub frmEOSDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Initialize of ListView1
        ListView1.View = View.Details
        ListView1.Columns.Add(New ColHeader("Month", 64, HorizontalAlignment.Left, True))
        ListView1.Columns.Add(New ColHeader("QTY", 60, HorizontalAlignment.Left, True))
        ListView1.Columns.Add(New ColHeader("Cost", 80, HorizontalAlignment.Left, True))

        Dim iStart As Integer
        Dim par As Integer
        Dim str As String
        Dim str1 As String
        Dim Cost As String

        ' Reader starts as Nothing so the Finally block can tell whether OpenText failed before a
        ' stream existed.
        Dim Reader As StreamReader = Nothing
        Try
            'Read specified file for detail information(EOS.txt) 

            Reader = File.OpenText(Common.PathFolder & "EOS.txt")
            str = Reader.ReadLine()

            While Not (str Is Nothing)
                ' 1 line reading

                iStart = str.IndexOf(",")

                ' A line without a comma gives iStart -1, and Substring(0, -1) throws. The Catch
                ' block then reports it as a file error.
                str1 = str.Substring(0, iStart)

                If (str1 = Label4.Text) Then
                    iStart = str.IndexOf(",", iStart + 1)
                    ' With commas numbered from 0, this reads the text between the second and
                    ' third commas (field 2); field 1 is skipped.
                    Label10.Text = deleteTab(str.Substring(iStart + 1, str.IndexOf(",", iStart + 1) - iStart - 1))
                    'Display the name of maker

                    iStart = str.IndexOf(",", iStart + 1)
                    ' The price comes from field 3. Every month's cost below parses it back from
                    ' Label12.Text, so it must read as a number.
                    Label12.Text = deleteTab(str.Substring(iStart + 1, str.IndexOf(",", iStart + 1) - iStart - 1))
                    'Display the price

                    iStart = str.IndexOf(",", iStart + 1)
                    ' Together with the line above and the two below, this advances iStart from
                    ' the third comma to the seventh, skipping fields 4 to 6.
                    iStart = str.IndexOf(",", iStart + 1)
                    iStart = str.IndexOf(",", iStart + 1)
                    iStart = str.IndexOf(",", iStart + 1)

                    'Initialize for ListView1

                    Dim lvi1 As New ListViewItem("1month")
                    Dim lvig1 As ListViewItem = ListView1.Items.Add(lvi1)
                    ' The 1month quantity is field 7, the text between the seventh and eighth
                    ' commas. Each later month moves one comma further on.
                    str1 = deleteTab(str.Substring(iStart + 1, str.IndexOf(",", iStart + 1) - iStart - 1))
                    lvig1.SubItems.Add(str1)
                    'Display the depository value (QTY)

                    par = CInt(str1)
                    ' CInt rounds half to even. A quantity of 3 at price 2.5 gives 7.5 and a cost
                    ' of $8, while 5 at 2.5 gives 12.5 and a cost of $12.
                    par = CInt(par * CDbl(Label12.Text))
                    Cost = "$" + par.ToString()
                    lvig1.SubItems.Add(Cost)
                    ' Display the Cost 
                    lvig1 = Nothing


                    iStart = str.IndexOf(",", iStart + 1)
                    Dim lvi2 As New ListViewItem("2month")
                    Dim lvig2 As ListViewItem = ListView1.Items.Add(lvi2)
                    str1 = deleteTab(str.Substring(iStart + 1, str.IndexOf(",", iStart + 1) - iStart - 1))
                    lvig2.SubItems.Add(str1)
                    'Display the depository value (QTY)

                    par = CInt(str1)
                    par = CInt(par * CDbl(Label12.Text))
                    str1 = "$" + par.ToString()
                    ' Display the Cost 

                    lvig2.SubItems.Add(str1)

                    lvig2 = Nothing
                    iStart = str.IndexOf(",", iStart + 1)
                    Dim lvi3 As New ListViewItem("3month")
                    Dim lvig3 As ListViewItem = ListView1.Items.Add(lvi3)
                    str1 = deleteTab(str.Substring(iStart + 1, str.IndexOf(",", iStart + 1) - iStart - 1))
                    lvig3.SubItems.Add(str1)
                    'Display the depository value (QTY)

                    par = CInt(str1)
                    par = CInt(par * CDbl(Label12.Text))
                    str1 = "$" + par.ToString()
                    ' Display the Cost 

                    lvig3.SubItems.Add(str1)

                    lvig3 = Nothing
                    iStart = str.IndexOf(",", iStart + 1)
                    Dim lvi4 As New ListViewItem("4month")
                    Dim lvig4 As ListViewItem = ListView1.Items.Add(lvi4)
                    str1 = deleteTab(str.Substring(iStart + 1, str.IndexOf(",", iStart + 1) - iStart - 1))
                    lvig4.SubItems.Add(str1)
                    'Display the depository value (QTY)

                    par = CInt(str1)
                    par = CInt(par * CDbl(Label12.Text))
                    str1 = "$" + par.ToString()
                    ' Display the Cost 

                    lvig4.SubItems.Add(str1)

                    lvig4 = Nothing
                    iStart = str.IndexOf(",", iStart + 1)
                    Dim lvi5 As New ListViewItem("5month")
                    Dim lvig5 As ListViewItem = ListView1.Items.Add(lvi5)
                    str1 = deleteTab(str.Substring(iStart + 1, str.IndexOf(",", iStart + 1) - iStart - 1))
                    lvig5.SubItems.Add(str1)
                    'Display the depository value (QTY)

                    par = CInt(str1)
                    par = CInt(par * CDbl(Label12.Text))
                    str1 = "$" + par.ToString()
                    ' Display the Cost 

                    lvig5.SubItems.Add(str1)

                    lvig5 = Nothing
                    iStart = str.IndexOf(",", iStart + 1)
                    Dim lvi6 As New ListViewItem("6month")
                    Dim lvig6 As ListViewItem = ListView1.Items.Add(lvi6)
                    ' The last month takes everything after the final comma found, so field 12 has
                    ' no trailing comma.
                    str1 = deleteTab(str.Substring(iStart + 1))
                    lvig6.SubItems.Add(str1)
                    'Display the depository value (QTY)

                    par = CInt(str1)
                    par = CInt(par * CDbl(Label12.Text))
                    str1 = "$" + par.ToString()
                    ' Display the Cost 


                    lvig6.SubItems.Add(str1)

                    lvig6 = Nothing
                    lvi1 = Nothing
                    ' Setting str to Nothing ends the While loop, so a later line with the same
                    ' code is never read.
                    str = Nothing
                Else
                    ' Next line
                    str = Reader.ReadLine()
                End If

            End While
        Catch exc As Exception
            ' Let the user know what went wrong.
            MsgBox("File could not be opened or read." + ControlChars.CrLf + _
                  "Please verify that the filename is correct, and that you have read permissions for the desired directory." + _
                  ControlChars.CrLf + ControlChars.CrLf + "Exception: " + exc.Message)
            ' Rows already added to the list stay when a parse fails partway through a line.
            ' Finally still runs after Exit Sub and closes the file.
            Exit Sub
        Finally
            If Not (Reader Is Nothing) Then
                Reader.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Closing this form returns to the screen that opened it.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Come back to previous screen
        Close()

    End Sub
End Class
