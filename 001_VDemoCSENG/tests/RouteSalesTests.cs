/*
 * Tests the route-sale screen end to end by driving its controls through Driver, the way a user
 * would. Each test starts from a fresh copy of the data files: the constructor copies the lib
 * folder beside the test binaries into Home and points Common.PathFolder at it. Sell and Sign are
 * shared steps. Sell enters two quantities, and Sign answers the signature screen that Button1
 * opens. Dispose closes every open form, so a screen left visible by one test can't be picked up
 * by a later test's Application.OpenForms lookup.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using VDemo_VB_ENG;
using Xunit;
using static VDemo_CS_ENG.Driver;

namespace VDemo_CS_ENG {
  public class RouteSalesTests : IDisposable {
    // The folder that frmRouteSales.cs reads, as the C# install lays it out.
    public const string Home = "/Program Files/VDemo_CS_ENG/lib/";

    public RouteSalesTests() {
      Directory.CreateDirectory(Home);
      // Overwriting with true resets every file on each run, which undoes rows appended by an
      // earlier test such as ACustomerWithMoreThanFiveProductsGetsThemAll.
      foreach(string f in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lib"))) File.Copy(f, Home + Path.GetFileName(f), true);
      Common.PathFolder = Home;
    }

    public void Dispose() { CloseAll(); }

    // Picks the first customer and types 2 for the first product and 3 for the second.
    internal static frmRouteSales Sell() {
      var sales = new frmRouteSales();
      sales.Show();
      // Choosing a customer fills ListView1 with that customer's products, which Pick then selects
      // by index.
      sales.ComboBox1.SelectedIndex = 0;
      for(int row = 0; row < 2; row++) {
        Pick(sales.ListView1, row);
        sales.TextBox1.Text = (row + 2).ToString();
        // Each row gets Enter and then LostFocus, the same pair the other tests send before they
        // read Label8.
        Raise(sales.TextBox1, "KeyDown", new KeyEventArgs(Keys.Enter));
        Raise(sales.TextBox1, "LostFocus", EventArgs.Empty);
      }
      return sales;
    }

    [Fact]
    public void ListsCustomersProductsAndTotal() {
      var sales = new frmRouteSales();
      sales.Show();
      Assert.Equal(new[] { "Sample Co.", "Green Market", "Hill Hotel" }, sales.ComboBox1.Items.Cast<string>());
      sales.ComboBox1.SelectedIndex = 0;
      Assert.Equal(new[] { "A100|120|0", "B200|$35|0", "C300|80|0" }, Rows(sales.ListView1));
      sales.Close();

      sales = Sell();
      // 2 × 120 for A100 plus 3 × 35 for B200 gives 240 + 105 = 345.
      Assert.Equal("$345.00", sales.Label8.Text);
      Assert.Equal(new[] { "A100|120|2", "B200|$35|3", "C300|80|0" }, Rows(sales.ListView1));
    }

    [Fact]
    public void ACustomerWithMoreThanFiveProductsGetsThemAll() {
      // The six appended rows carry the product code in the second field and the third customer's
      // name in the last field. Together with B200 and E500 already in the file, that customer
      // gets eight rows.
      File.AppendAllLines(Home + "ProductListforRouteSales.txt", "F600 G700 H800 J900 K100 L200".Split().Select(code => "8," + code + ",Tea,10,Hill Hotel"));
      var sales = new frmRouteSales();
      sales.Show();
      sales.ComboBox1.SelectedIndex = 2;
      Assert.Equal("B200 E500 F600 G700 H800 J900 K100 L200".Split(), sales.ListView1.Items.Cast<ListViewItem>().Select(i => i.Text));
    }

    [Fact]
    public void QuantityPastInt16IsRefusedAndZeroTakesARowOut() {
      var sales = Sell();
      // Sell leaves row 1 selected and Pick only adds to the selection, so the selection is
      // cleared first; otherwise two rows would be selected.
      sales.ListView1.SelectedItems.Clear();
      Pick(sales.ListView1, 0);
      // 40000 is above Int16.MaxValue (32767), so it is refused and the total stays at 345.
      sales.TextBox1.Text = "40000";
      bool warned = false;
      // The message box runs its own modal loop, so Raise doesn't return until the box closes.
      // WhenShown must therefore be armed before KeyDown; its timer fires inside that loop.
      WhenShown<Form>(m => warned = true, "MessageBoxForm");
      Raise(sales.TextBox1, "KeyDown", new KeyEventArgs(Keys.Enter));
      Assert.True(warned);
      Raise(sales.TextBox1, "LostFocus", EventArgs.Empty);
      Assert.Equal("$345.00", sales.Label8.Text);
      sales.TextBox1.Text = "0";
      Raise(sales.TextBox1, "KeyDown", new KeyEventArgs(Keys.Enter));
      Raise(sales.TextBox1, "LostFocus", EventArgs.Empty);
      // Quantity 0 takes A100's 240 out, leaving B200's 105.
      Assert.Equal("$105.00", sales.Label8.Text);
      Assert.Equal("A100|120|0", Rows(sales.ListView1)[0]);
    }

    [Fact]
    public void QuantityBoxTakesTheFocusAgainAfterANonNumericQuantity() {
      var sales = new frmRouteSales();
      sales.Show();
      sales.ComboBox1.SelectedIndex = 0;
      Pick(sales.ListView1, 0);
      sales.TextBox1.Text = "x";
      bool warned = false;
      WhenShown<Form>(m => warned = true, "MessageBoxForm");
      Raise(sales.TextBox1, "KeyDown", new KeyEventArgs(Keys.Enter));
      Assert.True(warned);
      // GotFocus stands in for the box taking the focus back after the warning; the quantity 2
      // that follows then counts as 2 × 120 = 240.
      Raise(sales.TextBox1, "GotFocus", EventArgs.Empty);
      sales.TextBox1.Text = "2";
      Raise(sales.TextBox1, "KeyDown", new KeyEventArgs(Keys.Enter));
      Raise(sales.TextBox1, "LostFocus", EventArgs.Empty);
      Assert.Equal("$240.00", sales.Label8.Text);
    }

    [Fact]
    public void ActivatingAProductOpensItsScreen() {
      var sales = new frmRouteSales();
      sales.Show();
      sales.ComboBox1.SelectedIndex = 1;
      Pick(sales.ListView1, 1);
      sales.ListView1.Items[1].Focused = true;
      Raise(sales.ListView1, "ItemActivate", EventArgs.Empty);
      // Row 1 of the second customer is D400, and the product screen it opens is held in
      // Common.RouteSaleProduct.
      Assert.Equal("D400", Common.RouteSaleProduct.Label12.Text);
      Assert.True(Common.RouteSaleProduct.Visible);
    }

    // Signs the sale on the Signature screen with one stroke, then presses SAVE or CANCEL.
    internal static void Sign(frmRouteSales sales, bool save) {
      WhenShown<frmSignature>(s => {
        Raise(s.PictureBox1, "MouseDown", new MouseEventArgs(MouseButtons.Left, 1, 10, 20, 0));
        // The stroke runs along y = 20: down at x = 10, moves at 14, 18 … 58, and up at 60.
        for(int x = 14; x <= 60; x += 4) Raise(s.PictureBox1, "MouseMove", new MouseEventArgs(MouseButtons.Left, 0, x, 20, 0));
        Raise(s.PictureBox1, "MouseUp", new MouseEventArgs(MouseButtons.Left, 1, 60, 20, 0));
        (save ? s.Button3 : s.Button1).PerformClick();
      });
      // WhenShown is armed before the click because Button1 opens the signature screen modally.
      sales.Button1.PerformClick();
    }

    [Fact]
    public void SignatureSetsTheSignedLabelAndReceiptIssue() {
      var sales = Sell();
      Sign(sales, true);
      Assert.Equal("Signed", sales.Label9.Text);
      Assert.True(sales.Button3.Enabled);
      Sign(sales, false);
      Assert.Equal("NoSigned", sales.Label9.Text);
      Assert.False(sales.Button3.Enabled);
      // Another customer must sign again before a receipt is issued.
      Sign(sales, true);
      // Changing the customer clears a signature made for the previous one.
      sales.ComboBox1.SelectedIndex = 1;
      Assert.Equal("NoSigned", sales.Label9.Text);
      Assert.False(sales.Button3.Enabled);
    }

    [Fact]
    public void ReceiptIssuePrintsTheSaleAndTheSignature() {
      string paperFile = Path.GetTempFileName();
      // The printer library writes its paper to the file named by PRINTERLIB_OUT, so the receipt
      // can be read back as text lines.
      Environment.SetEnvironmentVariable("PRINTERLIB_OUT", paperFile);
      var sales = Sell();
      Sign(sales, true);
      sales.Button3.PerformClick();
      string[] paper = File.ReadAllLines(paperFile);
      File.Delete(paperFile);
      Assert.Equal("      DORDARIO World Company", paper[1]);
      Assert.Equal("Sample Co.", paper[7]);
      Assert.Equal(new[] { "A100     120       2", "B200     $35       3", "C300     80       0" }, paper.Skip(11).Take(3));
      Assert.Equal(" $345.00", paper[16]);
      // The signature's rows follow its caption: the stroke's dots from x = 9 on rows 19 to 21.
      int sign = Array.IndexOf(paper, "Signature") + 1;
      Assert.Equal(9, paper[sign + 20].IndexOf('#'));
      // A row with no dark dot prints as an empty line, because trailing blanks are dropped (see
      // BmpPrintsDarkDotsTopRowFirst).
      Assert.Equal("", paper[sign + 30]);
    }
  }
}
