' Drives each screen through its controls and checks what the lists, labels and totals show. Forms
' are shown modelessly and events are raised through Driver, so each step runs at once on the test
' thread. Modal screens and message boxes are answered by WhenShown watchers, which are registered
' before the step that opens them. Sell is shared with the print and signature tests. Dispose
' closes every form, so no screen from one test is found by a later WhenShown.
Imports System.IO

Public Class ScreenTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    <Fact>
    Public Sub MenuButtonsOpenTheirScreens()
        Dim menu As New frmMenu
        menu.Show()
        menu.Button1.PerformClick()
        ' Single also proves that one click opens exactly one route-sale screen.
        Assert.Single(Application.OpenForms.OfType(Of frmRouteSales)())
        menu.Button2.PerformClick()
        Assert.True(Common.meterReading.Visible)
        menu.Button3.PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of frmEOS)())
        menu.Button4.PerformClick()
        ' Closing a modelessly shown form disposes it.
        Assert.True(menu.IsDisposed)
    End Sub

    ' Picks the first customer and types 2 for the first product and 3 for the second.
    Friend Shared Function Sell() As frmRouteSales
        Dim sales As New frmRouteSales
        sales.Show()
        ' Choosing a customer fills the product list; without it, Pick has no rows.
        sales.ComboBox1.SelectedIndex = 0
        For Each row In {0, 1}
            Pick(sales.ListView1, row)
            ' Rows 0 and 1 get the quantities 2 and 3.
            sales.TextBox1.Text = CStr(row + 2)
            ' The Enter key followed by the focus leaving the box is the event order the screen
            ' needs to apply a quantity to the selected row.
            Raise(sales.TextBox1, "KeyDown", New KeyEventArgs(Keys.Enter))
            Raise(sales.TextBox1, "LostFocus", EventArgs.Empty)
        Next
        Return sales
    End Function

    <Fact>
    Public Sub RouteSalesListsCustomersProductsAndTotal()
        Dim sales As New frmRouteSales
        sales.Show()
        Assert.Equal({"Sample Co.", "Green Market", "Hill Hotel"}, sales.ComboBox1.Items.Cast(Of String)())
        sales.ComboBox1.SelectedIndex = 0
        Assert.Equal({"A100|120|0", "B200|$35|0", "C300|80|0"}, Rows(sales.ListView1))
        sales.Close()

        sales = Sell()
        ' 2 × 120 + 3 × 35 = 240 + 105 = 345.
        Assert.Equal("$345.00", sales.Label8.Text)
        Assert.Equal({"A100|120|2", "B200|$35|3", "C300|80|0"}, Rows(sales.ListView1))

        ' A quantity past an Integer is refused, and one of 0 takes the row out of the total.
        sales.ListView1.SelectedItems.Clear()
        Pick(sales.ListView1, 0)
        ' This value is above Integer.MaxValue (2147483647).
        sales.TextBox1.Text = "99999999999"
        ' The answer does nothing; WhenShown closes the message box after the answer returns.
        WhenShown(Of Form)(Sub(m) Return, "MessageBoxForm")
        Raise(sales.TextBox1, "KeyDown", New KeyEventArgs(Keys.Enter))
        Raise(sales.TextBox1, "LostFocus", EventArgs.Empty)
        Assert.Equal("$345.00", sales.Label8.Text)
        sales.TextBox1.Text = "0"
        Raise(sales.TextBox1, "KeyDown", New KeyEventArgs(Keys.Enter))
        Raise(sales.TextBox1, "LostFocus", EventArgs.Empty)
        ' With row 0 at 0, only 3 × 35 = 105 remains.
        Assert.Equal("$105.00", sales.Label8.Text)
    End Sub

    <Fact>
    Public Sub RouteSalesListsMoreThanSixProductsOfACustomer()
        Dim products As String = Common.PathFolder & "ProductListforRouteSales.txt"
        ' The original text is restored before the asserts, so a failed assert still leaves the
        ' file as it was.
        Dim saved As String = File.ReadAllText(products)
        ' This adds six products for the third customer, in the file's comma-separated field
        ' order.
        File.AppendAllLines(products, "F600 G700 H800 J900 K100 L200".Split().Select(Function(code) "8," & code & ",Tea,10,Hill Hotel"))
        Dim sales As New frmRouteSales
        sales.Show()
        Dim warned As Boolean = False
        ' The watch is disposed right after the selection, so a later test's message box cannot
        ' set this flag.
        Dim warning As Timer = WhenShown(Of Form)(Sub(m) warned = True, "MessageBoxForm")
        sales.ComboBox1.SelectedIndex = 2
        warning.Dispose()
        File.WriteAllText(products, saved)
        Assert.False(warned)
        ' Two products already in the file plus the six added make eight rows.
        Assert.Equal("B200 E500 F600 G700 H800 J900 K100 L200".Split(), sales.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
    End Sub

    <Fact>
    Public Sub QuantityBoxTakesTheFocusAgainAfterANonNumericQuantity()
        Dim sales As New frmRouteSales
        sales.Show()
        sales.ComboBox1.SelectedIndex = 0
        Pick(sales.ListView1, 0)
        sales.TextBox1.Text = "x"
        Dim warned As Boolean = False
        WhenShown(Of Form)(Sub(m) warned = True, "MessageBoxForm")
        Raise(sales.TextBox1, "KeyDown", New KeyEventArgs(Keys.Enter))
        Assert.True(warned)
        ' The box is focused again after the warning, as the user would see it.
        Raise(sales.TextBox1, "GotFocus", EventArgs.Empty)
        sales.TextBox1.Text = "2"
        Raise(sales.TextBox1, "KeyDown", New KeyEventArgs(Keys.Enter))
        Raise(sales.TextBox1, "LostFocus", EventArgs.Empty)
        ' Only row 0 is set, so the total is 2 × 120 = 240.
        Assert.Equal("$240.00", sales.Label8.Text)
    End Sub

    <Fact>
    Public Sub ActivatingAProductOpensItsScreen()
        Dim sales As New frmRouteSales
        sales.Show()
        sales.ComboBox1.SelectedIndex = 1
        ' This opens the second product of the second customer, whose screen is kept in
        ' Common.RouteSaleProduct.
        Activate(sales.ListView1, 1)
        Assert.Equal("D400", Common.RouteSaleProduct.Label12.Text)
        Assert.True(Common.RouteSaleProduct.Visible)
    End Sub

    <Fact>
    Public Sub MeterReadingDetailShowsTheRowAndBackStoresTheReading()
        ' The file is seeded with one line, so the check below shows the new remark is appended
        ' after it.
        File.WriteAllText(Common.PathFolder & "remarks.txt", "2004/10/07,Nobody at home" & vbCrLf)
        Common.meterReading = New frmMeterReading
        Common.meterReading.Show()
        Assert.Equal("Sample Co.|1200||", Rows(Common.meterReading.ListView1)(0))

        Dim shown As String = Nothing
        WhenShown(Of frmMeterReadingDetail)(Sub(d)
                                                shown = String.Join("|", d.Label3.Text, d.Label5.Text, d.Label7.Text, d.Label11.Text, d.Label14.Text)
                                                d.TextBox1.Text = "1250"
                                                d.ComboBox1.Text = "Nobody at home"
                                                ' Button2 closes the detail screen after storing the
                                                ' reading, but it sets no status.
                                                d.Button2.PerformClick()
                                            End Sub)
        Activate(Common.meterReading.ListView1, 0)
        Assert.Equal("Sample Co.|12 Main Street|John|1200|45", shown)
        Assert.Equal("Sample Co.|1200|1250|", Rows(Common.meterReading.ListView1)(0))

        WhenShown(Of frmMeterReadingDetail)(Sub(d)
                                                d.TextBox1.Text = "900"
                                                d.ComboBox1.Text = "Gate locked"
                                                d.Button2.PerformClick()
                                            End Sub)
        Activate(Common.meterReading.ListView1, 1)
        Assert.Equal("Green Market|860|900|", Rows(Common.meterReading.ListView1)(1))
        ' The remark chosen for the second row is appended with today's date in yyyy/MM/dd form.
        Assert.Equal({"2004/10/07,Nobody at home", Format(Date.Now, "yyyy/MM/dd") & ",Gate locked"}, File.ReadAllLines(Common.PathFolder & "remarks.txt"))
    End Sub

    <Fact>
    Public Sub EOSListsPartsAndDetailShowsTheirOrders()
        Dim eos As New frmEOS
        eos.Show()
        Assert.Equal({"P-1001|Drum Unit", "P-1002|Toner Black", "P-2001|Fuser Unit"}, Rows(eos.ListView1))

        Dim shown As String() = Nothing
        WhenShown(Of frmEOSDetail)(Sub(d)
                                       ' This captures the four labels, followed by the detail
                                       ' list's rows.
                                       shown = {d.Label4.Text, d.Label6.Text, d.Label10.Text, d.Label12.Text}.Concat(Rows(d.ListView1)).ToArray()
                                       d.Button1.PerformClick()
                                   End Sub)
        Activate(eos.ListView1, 1)
        Assert.Equal({"P-1002", "Toner Black", "Kanto Parts", "2.5",
                      "1month|5|$12", "2month|3|$8", "3month|4|$10", "4month|6|$15", "5month|2|$5", "6month|7|$18"}, shown)
    End Sub

End Class
