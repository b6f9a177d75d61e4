' A form for recording route sales. Picking a customer loads that customer's products from a
' comma-separated file into a list, each with quantity 0. Quantities are typed into a text box
' opened over the selected row, and a running total is kept as each one is entered. The field
' nIndex links the two steps: row selection sets it, and the text box's LostFocus handler writes
' the quantity into that row and re-totals every row. The receipt button is enabled only after the
' signature dialog reports "Signed", is disabled again whenever the customer changes, and prints
' the list rows and total label as they stand.
Imports System.IO

Imports Obbetia.ImagerLibNet.Api
Imports Obbetia.PrinterLibNet.Api
Imports Obbetia.MCReadLibNet.Api

Public Class frmRouteSales

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private image1 As Image
    ''' <summary>
    ''' Row of ListView1 whose quantity is being edited; -1 means none, and TextBox1_LostFocus then
    ''' ignores the text box.
    ''' </summary>
    Private nIndex As Integer
    ''' <summary>
    ''' Row selected last time; focus moves to the text box only when the selection lands on a
    ''' different row.
    ''' </summary>
    Private pIndex As Integer


    Private m_FocusedItem As String
    Private clickNum As Integer = -1
    Private strListView(,) As String
    ''' <summary>
    ''' Shown when Enter is pressed on text that Chk_TextBox rejects.
    ''' </summary>
    Private Msg = "Please input by numeric !"

    Private Print As Obbetia.PrinterLibNet.Api = New Obbetia.PrinterLibNet.Api
    ''' <summary>
    ''' Character array sent first on each receipt, before any text.
    ''' </summary>
    Private strInputCharANK() As Char = {Chr(&H1B), "Y"c, Chr(1)}
    ''' <summary>
    ''' A single carriage return, sent after each printed piece of text to end the line.
    ''' </summary>
    Private strCR() As Char = {ControlChars.Cr}

    ''' <summary>
    ''' Column header that also carries an ascending flag; all three columns here are created with
    ''' it set to True.
    ''' </summary>
    Class ColHeader
        Inherits ColumnHeader
        Public ascending As Boolean
        Public Sub New(ByVal text As String, ByVal width As Integer, ByVal align As HorizontalAlignment, ByVal asc As Boolean)
            Me.Text = text
            Me.Width = width
            Me.TextAlign = align
            Me.ascending = asc
        End Sub 'New
    End Class 'ColHeader

    'Main Form Load Process 
    Private Sub frmRouteSales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objStrCustomNumDescription As String

        Label2.Text = Date.Now

        ' Details view is needed for the three columns to show as a table.
        ListView1.View = View.Details
        ListView1.Columns.Add(New ColHeader("Product Code", 100, HorizontalAlignment.Left, True))
        ListView1.Columns.Add(New ColHeader("Price", 60, HorizontalAlignment.Left, True))
        ListView1.Columns.Add(New ColHeader("QTY", 70, HorizontalAlignment.Left, True))

        'Read Customer List File
        Try
            ' This local shadows the field, so reading the customer file leaves the form's nIndex
            ' untouched.
            Dim nIndex As Integer
            ' Each line keeps only the text after its first comma, e.g. "C01,Shop A" gives "Shop
            ' A"; a line without a comma is kept whole because IndexOf returns -1. That text must
            ' equal the last field of product lines for the customer's products to load.
            Dim objReader As StreamReader = File.OpenText(Common.PathFolder & "CustomerListforRouteSales.txt")
            Dim objStrLine As String = objReader.ReadLine
            Do While Not (objStrLine Is Nothing)
                nIndex = objStrLine.IndexOf(",")
                objStrCustomNumDescription = objStrLine.Substring(nIndex + 1)
                ' A line whose text is exactly "Customer" is not offered as a choice.
                If Not (objStrCustomNumDescription = "Customer") Then
                    ComboBox1.Items.Add(objStrCustomNumDescription)
                End If
                objStrLine = objReader.ReadLine
            Loop
            If Not (objReader Is Nothing) Then
                objReader.Close()
            End If
        Catch objException As Exception

            ' Error Message
            MsgBox("File could not be opened or read." & ControlChars.CrLf & "Please verify that the filename is correct, and that you have read permissions for the desired directory." _
                       & ControlChars.CrLf & ControlChars.CrLf & "Exception: " & objException.Message)

        Finally

        End Try

        TextBox1.Visible = False

        Label9.Text = "NoSigned"
        ' No row is selected yet, so a text box edit has nowhere to go until one is.
        pIndex = -1
        nIndex = -1
    End Sub

    'Program End
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds ListView1 from the product file for the customer in ComboBox1; a line is used only
    ''' when its last comma field equals the combo text.
    ''' </summary>
    Private Sub selectedIndexChanged()
        Dim nIndex As Integer
        Dim nRecord As Integer, j As Integer

        Dim Product_code, Price, QTY As String

        nRecord = 0
        j = 0

        ' Starts with six rows (indices 0 to 5) of code, price and quantity; when j reaches 6 the
        ' array becomes grown(12, 2) with 13 rows, and Array.Copy keeps rows in place because the
        ' column count stays 3.
        ReDim strListView(5, 2)

        Dim objReader As StreamReader = Nothing
        Try
            'Read Product List File
            objReader = File.OpenText(Common.PathFolder & "ProductListforRouteSales.txt")
            Dim objStrLine As String = objReader.ReadLine

            ' Cleared only after the file has opened, so a file that cannot be opened leaves the
            ' previous rows in place.
            ListView1.Items.Clear()
            Do While Not (objStrLine Is Nothing)
                nIndex = objStrLine.LastIndexOf(",")
                Product_code = objStrLine.Substring(nIndex + 1)
                If (Product_code = ComboBox1.Text) Then

                    nIndex = objStrLine.IndexOf(",")
                    ' For "1,A100,Cola,$2,Shop A" the code is "A100" (between the first and second
                    ' commas); after skipping two more commas the price is "$2" (between the third
                    ' and fourth). A line with fewer commas makes Substring throw, which ends the
                    ' load in the Catch.
                    Product_code = objStrLine.Substring(nIndex + 1, objStrLine.IndexOf(",", nIndex + 1) - nIndex - 1)
                    nIndex = objStrLine.IndexOf(",", nIndex + 1)
                    nIndex = objStrLine.IndexOf(",", nIndex + 1)
                    Price = objStrLine.Substring(nIndex + 1, objStrLine.IndexOf(",", nIndex + 1) - nIndex - 1)
                    QTY = "0"
                    ListView1.Items.Add(New ListViewItem(New String() {Product_code, Price, QTY}))
                    ' A full array is copied into one twice its size.
                    If j > UBound(strListView, 1) Then
                        Dim grown(j * 2, 2) As String
                        Array.Copy(strListView, grown, strListView.Length)
                        strListView = grown
                    End If
                    strListView(j, 0) = Product_code
                    strListView(j, 1) = Price
                    strListView(j, 2) = QTY
                    j = j + 1

                End If
                objStrLine = objReader.ReadLine
            Loop
        Catch objException As Exception
            ' Error Message
            MsgBox("File could not be opened or read." & ControlChars.CrLf & "Please verify that the filename is correct, and that you have read permissions for the desired directory." _
                       & ControlChars.CrLf & ControlChars.CrLf & "Exception: " & objException.Message)
        Finally
            ' Closing in Finally releases the file even when a malformed line throws.
            If Not (objReader Is Nothing) Then
                objReader.Close()
            End If
        End Try

    End Sub

    ' ListView Processing with Combobox 
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' Every row reloads with quantity 0, so the total and the input box are reset first. A
        ' signature belongs to one customer: the next one must sign before a receipt is issued.
        Label8.Text = "$0.00"
        TextBox1.Text = ""
        TextBox1.Visible = False
        Button3.Enabled = False

        Call selectedIndexChanged()

    End Sub

    ''' <summary>
    ''' Unfocuses the selected row and selects any existing text so that a newly typed quantity
    ''' replaces it.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus

        If ListView1.SelectedIndices.Count = 1 Then
            ListView1.SelectedItems(0).Focused = False
        End If

        Dim dlen As Integer
        dlen = TextBox1.Text.Length

        If dlen > 0 Then
            TextBox1.Select(0, dlen)
        End If

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        ' A valid number only moves focus to the list; the quantity itself is written by
        ' TextBox1_LostFocus, which that focus change triggers.
        If e.KeyCode.Equals(Keys.Enter) Then

            If TextBox1.Text.Length = 0 Then
                Exit Sub
            End If

            If Chk_TextBox(TextBox1.Text) = False Then
                MsgBox(Msg)
                TextBox1.Focus()
                Dim dlen As Integer
                dlen = TextBox1.Text.Length

                If dlen > 0 Then
                    TextBox1.Select(0, dlen)
                End If
            Else
                ListView1.Focus()
            End If

        End If

    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        ' Or evaluates every operand, so Chk_TextBox runs even for empty text or no selected row;
        ' any of the three conditions leaves the rows and total unchanged.
        If TextBox1.Text.Length = 0 Or nIndex = -1 Or Chk_TextBox(TextBox1.Text) = False Then
            Exit Sub
        Else
            Dim MyQty, MyPrice As String
            Dim counterNum As Integer = 0
            Dim pcounterNum As Integer = 0
            Dim ptotalPrice As Integer = 0

            TextBox1.Visible = False

            ' A quantity of 0 is written too, which takes the row out of the total.
            If CInt(TextBox1.Text) >= 0 Then

                ' Rows loaded from the product file already have a quantity column, so normally
                ' the third subitem is overwritten; the Add branch covers a row holding only code
                ' and price.
                If (ListView1.Items.Item(nIndex).SubItems.Count < 3) Then
                    ListView1.Items(nIndex).SubItems.Add(TextBox1.Text)
                Else
                    ListView1.Items(nIndex).SubItems(2).Text = TextBox1.Text
                End If
                counterNum = ListView1.Items.Count

                Dim j As Integer
                ' The total is recomputed from every row rather than adjusted, e.g. "$2" with
                ' quantity 3 plus "$5" with quantity 1 gives 2*3+5*1 = 11, shown as "$11.00".
                For j = 0 To counterNum - 1

                    If ListView1.Items.Item(j).SubItems.Count > 2 Then

                        MyQty = ListView1.Items.Item(j).SubItems(2).Text
                        'price handling
                        MyPrice = ListView1.Items.Item(j).SubItems(1).Text


                        ' A leading dollar sign is stripped so CInt sees only the number.
                        If MyPrice.Substring(0, 1) = "$" Then
                            MyPrice = MyPrice.Substring(1, MyPrice.Length - 1)
                        End If
                        ptotalPrice = ptotalPrice + (CInt(MyPrice) * CInt(MyQty))
                    End If
                Next

            Label8.Text = "$" & ptotalPrice & ".00"

            End If

        End If

        TextBox1.Text = ""
        TextBox1.Visible = False

        ' Reached only after a quantity was written, so signing becomes possible once any quantity
        ' has been entered.
        Button1.Enabled = True

    End Sub

    ''' <summary>
    ''' Opens a new, modeless product window for the activated row's code; each activation replaces
    ''' the instance held in Common.RouteSaleProduct.
    ''' </summary>
    Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.ItemActivate

        Common.RouteSaleProduct = New frmRouteSaleProduct

        Common.RouteSaleProduct.Label12.Text = ListView1.FocusedItem.Text
        Common.RouteSaleProduct.Show()

    End Sub

    ' TextBox Numeric Checkup 
    Private Function Chk_TextBox(ByVal ChkText As String) As Boolean

        Dim i As Integer
        Dim qty As Integer

        ' Callers test the length first: an empty string is no Integer and returns False.
        For i = 0 To ChkText.Length - 1
            ' check text box's each digit.
            If Not Char.IsNumber(ChkText.Chars(i)) Then
                ' Every character must be a Unicode number character; a minus sign, decimal point
                ' or space fails, e.g. "12a" fails at 'a'.
                Debug.Write("False" & vbCrLf)
                Return False
            End If
        Next i
        ' The quantity is converted with CInt, so a number past an Integer is refused too.
        If Not Integer.TryParse(ChkText, qty) Then Return False
        Debug.Write("True" & vbCrLf)
        Return True
    End Function

    'Signature Button 
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' A fresh dialog for the current customer is shown modally, so bSign is read only after it
        ' closes; anything but "Signed" keeps receipts disabled.
        Common.Signature = New frmSignature

        Common.Signature.Label2.Text = ComboBox1.Text
        Common.Signature.ShowDialog()

        If (Common.Signature.bSign = "Signed") Then
            Button3.Enabled = True
        Else
            Button3.Enabled = False
        End If

    End Sub

    '72mm Receipt Issue Button
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim i As Integer

        ' Printer Initialization
        PRNOpen()

        ' The receipt is written piece by piece between PRNOpen and PRNClose; each line of text is
        ' ended by sending strCR, and the escape sequences between pieces go through the same call
        ' as text.
        PRNTextOut(3, strInputCharANK)

        PRNTextOut(0, Chr(&H1B) & "O" & Chr(2))
        PRNTextOut(0, Chr(&H1B) & "S" & Chr(2) & Chr(2))
        PRNTextOut(0, "================================")
        PRNTextOut(1, strCR)

        PRNTextOut(0, "      DORDARIO World Company")
        PRNTextOut(1, strCR)

        PRNTextOut(0, "                                ")
        PRNTextOut(1, strCR)

        PRNTextOut(0, Chr(&H1B) & "O" & Chr(0))
        PRNTextOut(0, Chr(&H1B) & "S" & Chr(0) & Chr(0))
        PRNTextOut(0, "Date & Time : " & Date.Now)
        PRNTextOut(1, strCR)

        PRNTextOut(1, strCR)

        'Print RECIEPT
        PRNTextOut(0, Chr(&H1B) & "O" & Chr(2))
        PRNTextOut(0, Chr(&H1B) & "S" & Chr(3) & Chr(3))
        PRNTextOut(0, "      RECEIPT")
        PRNTextOut(1, strCR)

        'Print Customer
        PRNTextOut(0, Chr(&H1B) & "O" & Chr(0))
        PRNTextOut(0, Chr(&H1B) & "S" & Chr(0) & Chr(0))
        PRNTextOut(0, "Customer")
        PRNTextOut(1, strCR)

        PRNTextOut(0, Chr(&H1B) & "S" & Chr(2) & Chr(2))
        PRNTextOut(0, ComboBox1.Text)
        PRNTextOut(1, strCR)

        PRNTextOut(1, strCR)

        PRNTextOut(0, Chr(&H1B) & "S" & Chr(1) & Chr(1))
        PRNTextOut(0, "Product code        Price      Qty")
        PRNTextOut(1, strCR)

        PRNTextOut(0, "============        =====      ===")
        PRNTextOut(1, strCR)
        ' One printed line per list row, in list order, including rows still at quantity 0;
        ' columns are separated by fixed padding, so a longer code shifts the price and quantity
        ' to the right.
        For i = 0 To ListView1.Items.Count - 1
            PRNTextOut(0, ListView1.Items.Item(i).SubItems(0).Text & "     ")
            PRNTextOut(0, ListView1.Items.Item(i).SubItems(1).Text & "       ")
            PRNTextOut(0, ListView1.Items.Item(i).SubItems(2).Text)
            PRNTextOut(1, strCR)
        Next

        PRNTextOut(1, strCR)

        PRNTextOut(0, Chr(&H1B) & "S" & Chr(2) & Chr(2))
        PRNTextOut(0, "Total Amount")
        PRNTextOut(1, strCR)

        PRNTextOut(0, Chr(&H1B) & "O" & Chr(2))
        PRNTextOut(0, Chr(&H1B) & "S" & Chr(4) & Chr(3))
        ' The total is copied from Label8, so it matches the last value computed in
        ' TextBox1_LostFocus.
        PRNTextOut(0, " " & Label8.Text)
        PRNTextOut(1, strCR)

        PRNTextOut(1, strCR)

        PRNTextOut(0, Chr(&H1B) & "O" & Chr(0))
        PRNTextOut(0, Chr(&H1B) & "S" & Chr(1) & Chr(1))
        PRNTextOut(0, "Signature")
        PRNTextOut(1, strCR)

        ' The signature image is read from a fixed file name under Common.PathFolder.
        PRNBMPOut(Common.PathFolder & "signation.bmp")

        ' Line feed
        PRNTextOut(1, strCR)
        PRNTextOut(1, strCR)
        PRNTextOut(1, strCR)
        PRNTextOut(1, strCR)
        ' Printer Close
        PRNClose()

    End Sub

    'ListView Item is selected now 
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim i As Integer
        Dim sCode As String
        Dim sQty As String

        ' Clearing the selection only moves focus to the text box.
        If ListView1.SelectedIndices.Count = 0 Then

            TextBox1.Focus()

        Else

            TextBox1.Visible = True
            TextBox1.Text = ""
            ' The row is found by matching the focused item's code against each row's first
            ' column, so with duplicate codes the first matching row is edited.
            sCode = ListView1.FocusedItem.Text

            For i = 0 To ListView1.Items.Count
                If sCode = ListView1.Items.Item(i).Text Then
                    nIndex = i
                    Exit For
                Else
                    nIndex = -1
                End If
            Next

            'set textbox's qty value based by right selected item listview 
            If ListView1.Items.Item(nIndex).SubItems.Count > 2 Then
                sQty = ListView1.Items.Item(nIndex).SubItems.Item(2).Text
                If CInt(sQty) > 0 Then
                        TextBox1.Text = sQty
                End If
            End If

            ' Reselecting the same row leaves focus where it is.
            If pIndex <> nIndex Then
                pIndex = nIndex
                TextBox1.Focus()
            End If

        End If

    End Sub

End Class
