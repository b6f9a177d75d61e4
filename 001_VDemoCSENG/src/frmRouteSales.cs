/*
 * A route-sales screen that fills a customer combo box from a comma-separated customer file when
 * the form loads. Choosing a customer reloads the product list view from a product file, keeping
 * only lines whose last field names that customer. Selecting a row shows a small text box for a
 * quantity; when the box loses focus holding a valid value, the quantity goes into the row's third
 * column and the total label is recomputed over all rows. The signature dialog enables the receipt
 * button only when it reports "Signed", and changing customer disables it again. The receipt
 * button writes a header, the product rows, the total and a signature bitmap to the printer
 * between PRNOpen and PRNClose.
 */
namespace VDemo_CS_ENG {
  using System;
  using System.ComponentModel;
  using System.Data;
  using System.Drawing;
  using System.Windows.Forms;

  using static Obbetia.PrinterLibNet;
  using VDemo_VB_ENG;


  /// <summary>
  /// frmRouteSales の概要の説明です。
  /// </summary>
  public class frmRouteSales : System.Windows.Forms.Form {
    #region インスタンス変数
    internal System.Windows.Forms.Button Button3;
    internal System.Windows.Forms.Button Button2;
    internal System.Windows.Forms.Button Button1;

    internal System.Windows.Forms.ListView ListView1;
    internal System.Windows.Forms.TextBox TextBox1;
    internal System.Windows.Forms.ComboBox ComboBox1;
    internal System.Windows.Forms.Label Label9;
    internal System.Windows.Forms.Label Label8;
    internal System.Windows.Forms.Label Label7;
    internal System.Windows.Forms.Label Label3;
    internal System.Windows.Forms.Label Label2;
    internal System.Windows.Forms.Label Label1;

    /// <summary>
    /// pIndex remembers the row that last received quantity focus, and nIndex is the row being
    /// edited, or -1 when none matched; the load handler starts both at -1.
    /// </summary>
    int pIndex;
    int nIndex;
    #endregion

    #region Disposeメソッドのオーバーライド
    /// <summary>
    /// The components container is disposed only on managed disposal, while base disposal always
    /// runs.
    /// </summary>
    protected override void Dispose(bool disposing) {
      if(disposing && components != null) {
        components.Dispose();
      }
      base.Dispose (disposing);
    }
    #endregion
    //***********************************************************************
    private void InitializeComponent() {
      Button3 = new System.Windows.Forms.Button();
      Button2 = new System.Windows.Forms.Button();
      Button1 = new System.Windows.Forms.Button();
      ListView1 = new System.Windows.Forms.ListView();
      TextBox1 = new System.Windows.Forms.TextBox();
      ComboBox1 = new System.Windows.Forms.ComboBox();
      Label9 = new System.Windows.Forms.Label();
      Label8 = new System.Windows.Forms.Label();
      Label7 = new System.Windows.Forms.Label();
      Label3 = new System.Windows.Forms.Label();
      Label2 = new System.Windows.Forms.Label();
      Label1 = new System.Windows.Forms.Label();
      SuspendLayout();
      // 
      // Button3
      // 
      this.Button3.Font = new System.Drawing.Font("Arial", 8F, System.Drawing.FontStyle.Regular);
      this.Button3.Location = new System.Drawing.Point(8, 277);
      this.Button3.Name = "Button3";
      this.Button3.Size = new System.Drawing.Size(68, 23);
      this.Button3.TabIndex = 26;
      this.Button3.Text = "Receipt Issue";
      this.Button3.Click += new System.EventHandler(this.Button3_Click);
      // 
      // Button2
      // 
      this.Button2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.Button2.Location = new System.Drawing.Point(168, 277);
      this.Button2.Name = "Button2";
      this.Button2.Size = new System.Drawing.Size(60, 23);
      this.Button2.TabIndex = 25;
      this.Button2.Text = "Exit";
      this.Button2.Click += new System.EventHandler(this.Button2_Click);
      // 
      // Button1
      // 
      this.Button1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.Button1.Location = new System.Drawing.Point(88, 277);
      this.Button1.Name = "Button1";
      this.Button1.Size = new System.Drawing.Size(64, 23);
      this.Button1.TabIndex = 24;
      this.Button1.Text = "Signature";
      this.Button1.Click += new System.EventHandler(this.Button1_Click);
      // 
      // ListView1
      // 
      this.ListView1.Location = new System.Drawing.Point(0, 121);
      this.ListView1.Name = "ListView1";
      this.ListView1.Size = new System.Drawing.Size(240, 149);
      this.ListView1.TabIndex = 23;
      this.ListView1.ItemActivate += new System.EventHandler(this.ListView1_ItemActivate);
      this.ListView1.SelectedIndexChanged += new System.EventHandler(this.ListView1_SelectedIndexChanged);
      // 
      // TextBox1
      // 
      this.TextBox1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.TextBox1.Location = new System.Drawing.Point(168, 93);
      this.TextBox1.Name = "TextBox1";
      this.TextBox1.Size = new System.Drawing.Size(55, 21);
      this.TextBox1.TabIndex = 22;
      this.TextBox1.GotFocus += new System.EventHandler(this.TextBox1_GotFocus);
      this.TextBox1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.TextBox1_KeyDown);
      this.TextBox1.LostFocus += new System.EventHandler(this.TextBox1_LostFocus);
      // 
      // ComboBox1
      // 
      this.ComboBox1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.ComboBox1.Location = new System.Drawing.Point(0, 77);
      this.ComboBox1.Name = "ComboBox1";
      this.ComboBox1.Size = new System.Drawing.Size(90, 21);
      this.ComboBox1.TabIndex = 21;
      this.ComboBox1.SelectedIndexChanged += new System.EventHandler(this.ComboBox1_SelectedIndexChanged);
      // 
      // Label9
      // 
      this.Label9.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.Label9.Location = new System.Drawing.Point(168, 37);
      this.Label9.Name = "Label9";
      this.Label9.Size = new System.Drawing.Size(60, 16);
      this.Label9.Text = "Label9";
      // 
      // Label8
      // 
      this.Label8.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.Label8.Location = new System.Drawing.Point(96, 85);
      this.Label8.Name = "Label8";
      this.Label8.Size = new System.Drawing.Size(64, 20);
      this.Label8.Text = "$0.00";
      // 
      // Label7
      // 
      this.Label7.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.Label7.Location = new System.Drawing.Point(88, 61);
      this.Label7.Name = "Label7";
      this.Label7.Size = new System.Drawing.Size(80, 16);
      this.Label7.Text = "Total Amount";
      // 
      // Label3
      // 
      this.Label3.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.Label3.Location = new System.Drawing.Point(0, 61);
      this.Label3.Name = "Label3";
      this.Label3.Size = new System.Drawing.Size(80, 16);
      this.Label3.Text = "Customer List";
      // 
      // Label2
      // 
      this.Label2.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.Label2.Location = new System.Drawing.Point(168, 61);
      this.Label2.Name = "Label2";
      this.Label2.Size = new System.Drawing.Size(66, 30);
      this.Label2.Text = "Label2";
      // 
      // Label1
      // 
      this.Label1.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular);
      this.Label1.Location = new System.Drawing.Point(48, 21);
      this.Label1.Name = "Label1";
      this.Label1.Size = new System.Drawing.Size(136, 16);
      this.Label1.Text = "DORDARIO World Company";
      // 
      // frmRouteSales
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
      this.AutoScroll = true;
      this.ClientSize = new System.Drawing.Size(240, 320);
      this.ControlBox = false;
      this.Controls.Add(this.Button3);
      this.Controls.Add(this.Button2);
      this.Controls.Add(this.Button1);
      this.Controls.Add(this.ListView1);
      this.Controls.Add(this.TextBox1);
      this.Controls.Add(this.ComboBox1);
      this.Controls.Add(this.Label9);
      this.Controls.Add(this.Label8);
      this.Controls.Add(this.Label7);
      this.Controls.Add(this.Label3);
      this.Controls.Add(this.Label2);
      this.Controls.Add(this.Label1);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
      this.Name = "frmRouteSales";
      this.Text = "frmRouteSales";
      this.Load += new System.EventHandler(this.frmRouteSales_Load);
      ResumeLayout(false);
    }
    //***********************************************************************
    private System.ComponentModel.IContainer components = null;
    //***********************************************************************
    // エラーメッセージ
    private string Msg = "Please input by numeric !";
    // プリンタ初期化文字
    private string strInputCharANK = ((char) (27)).ToString() + "Y" + ((char) 1).ToString();
    // 改行文字
    private string strCR = "\r";
    //***********************************************************************
    public frmRouteSales() {
      //
      // Windows フォーム デザイナ サポートに必要です。
      //
      InitializeComponent();
    }

    //***********************************************************************
    private void frmRouteSales_Load(object sender, System.EventArgs e) {
      // 年月日、曜日、時刻の設定
      Label2.Text = System.DateTime.Now.ToString();
      // ListViewの定義（コード指定）
      this.ListView1.View = System.Windows.Forms.View.Details;
      // Columns are later read by index: 0 is the product code, 1 the price and 2 the quantity.
      this.ListView1.Columns.Add(new ColHeader("Product Code", 100,
                                          HorizontalAlignment.Left, true));
      this.ListView1.Columns.Add(new ColHeader("Price", 60,
                                          HorizontalAlignment.Left, true));
      this.ListView1.Columns.Add(new ColHeader("QTY", 70,
                                          HorizontalAlignment.Left, true));

      // ComboBoxに登録名リストを設定
      System.IO.StreamReader sr = null;
      try {
        // 登録名ファイルのオープン
        sr = System.IO.File.OpenText("\\Program Files\\VDemo_CS_ENG\\lib\\CustomerListforRouteSales.txt");
        // １行読込み登録データに変換
        string buff;
        // ReadLine returns null at end of file, which ends the loop.
        for(buff = sr.ReadLine(); buff != null; buff = sr.ReadLine()) {
          // The customer name is everything after the first comma, e.g. "01,Shop A" adds "Shop A".
          // A line with no comma gives IndexOf -1, so Substring(0) keeps the whole line. A line
          // whose name part is "Customer" is skipped.
          int i = buff.IndexOf(",");
          string data = buff.Substring(i + 1);
          if(data != "Customer") ComboBox1.Items.Add(data);
        }
      }
      catch(System.Exception er) {
        // Any open or read failure is shown in a message box and loading goes on; names read
        // before the failure stay in the combo box.
        System.Windows.Forms.MessageBox.Show("File could not be opened or read." + 
                                             strCR +
              "Please verify that the filename is correct, " +
              "and that you have read permissions for the desired directory." +
              strCR + strCR +
              "Exception: " + er.Message);
      }
      finally {
        // The reader is closed whether or not reading failed; sr is still null if OpenText threw.
        if(sr != null) sr.Close();
      }

      // The quantity box stays hidden until a row is selected, and the signature state starts as
      // unsigned.
      TextBox1.Visible = false;
      Label9.Text = "NoSigned";
      // Because both indexes start at -1, the first row selected always differs from pIndex and
      // takes focus.
      pIndex = -1;
      nIndex = -1;
    }
    //***********************************************************************
    private void Button2_Click(object sender, System.EventArgs e) {
      // 終了 ********
      Close();
    }
    //***********************************************************************
    // ListViewにデータをセット
    private void selectedIndexChanged() {
      // 商品名リストファイルからデータを取得し、ListViewにセット
      System.IO.StreamReader sr = null;
      // Rebuilds the rows for whichever customer ComboBox1 shows now.
      try {
        // 商品名リストファイルのオープン
        sr = System.IO.File.OpenText("\\Program Files\\VDemo_CS_ENG\\lib\\ProductListforRouteSales.txt");
        // １行読み込みListViewのデータに変換
        string buff;
        int index = 0; // ListViewIndex
        string[,] LvData = new string[5, 3];
        // Old rows are cleared before reading, so rows from the previous customer never remain.
        ListView1.Items.Clear();
        // 予め、当該顧客名ごとに、Listに立てて、格納しておくと、参照しやすい
        for(buff = sr.ReadLine(); buff != null; buff = sr.ReadLine()) {
          // Only lines whose last comma field equals ComboBox1.Text exactly become rows.
          int j = buff.LastIndexOf(",");
          string cuname = buff.Substring(j + 1);
          if(cuname == ComboBox1.Text) {
            j = buff.IndexOf(",");
            // Trace with "1,P001,X,$1200,Shop A": the first comma is at 1 and the second at 6, so
            // the code is Substring(2, 4) = "P001"; j then moves to the commas at 6 and 8, and the
            // price is the text from 9 up to the comma at 14, "$1200".
            string mhname = buff.Substring(j + 1, buff.IndexOf(",", j + 1) - j - 1);
            j = buff.IndexOf(",", j + 1);  // ,P000,
            j = buff.IndexOf(",", j + 1);  // ,$1200,
            string price = buff.Substring(j + 1, buff.IndexOf(",", j + 1) - j - 1);
            // Every row starts at quantity "0", so each row has three subitems.
            string qty = "0";
            ListView1.Items.Add(new ListViewItem(new string[] { mhname, price, qty }));
            // 満杯なら、倍の大きさに広げる
            if(index == LvData.GetLength(0)) {
              string[,] grown = new string[index * 2, 3];
              Array.Copy(LvData, grown, LvData.Length);
              LvData = grown;
            }
            LvData[index, 0] = mhname;
            LvData[index, 1] = price;
            LvData[index, 2] = qty;
            index++;
          }
        }
      }
      catch(System.Exception er) {
        // Read errors are reported here as in the load handler; rows added before the failure
        // remain in the list.
        System.Windows.Forms.MessageBox.Show("File could not be opened or read." + 
                                             strCR +
              "Please verify that the filename is correct, " +
              "and that you have read permissions for the desired directory." +
              strCR + strCR +
              "Exception: " + er.Message);
      }
      finally {
        if(sr != null) sr.Close();
      }
    }
    //***********************************************************************
    private void ComboBox1_SelectedIndexChanged(object sender, System.EventArgs e) {
      // 合計金額のラベルを"0"にする
      Label8.Text = "$0.00";
      // A new customer clears the quantity entry, the total and the signature state before the
      // rows reload.
      TextBox1.Text = "";
      TextBox1.Visible = false;
      // 署名は顧客ごと：顧客が替われば、署名し直すまでレシートは発行できない
      Button3.Enabled = false;
      Label9.Text = "NoSigned";

      selectedIndexChanged();
    }
    //***********************************************************************
    private void TextBox1_GotFocus(object sender, System.EventArgs e) {
      // すでに商品名が選択されている場合
      if(ListView1.SelectedIndices.Count == 1) ListView1.SelectedItems[0].Focused = false;
      // With the old quantity selected, typing a new value replaces it.
      int Length = TextBox1.Text.Length;
      if(Length > 0) TextBox1.Select(0, Length);
    }
    //***********************************************************************
    private void TextBox1_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e) {
      // Only the Enter key triggers a check, and an empty box is ignored.
      if(e.KeyCode.Equals(Keys.Return)) {
        if(TextBox1.Text.Length == 0) return;
        // Invalid input keeps focus with the text selected. Valid input moves focus to the list,
        // which raises LostFocus, where the value is applied.
        if(Chk_TextBox(TextBox1.Text) == false) {
          System.Windows.Forms.MessageBox.Show(Msg);
          TextBox1.Focus();
          int Length = TextBox1.Text.Length;
          if(Length > 0) TextBox1.Select(0, Length);
        }
        else {
          ListView1.Focus();
        }
      }
    }
    //***********************************************************************
    private bool Chk_TextBox(string ChkText) {
      // Digits only, so signs, spaces and decimal points fail and negative numbers never pass.
      for(int i = 0; i < ChkText.Length; i++) {
        if(!char.IsDigit(ChkText[i])) return false;
      }
      // 数量はInt16に変換するので、収まらない数も不可
      short qty;
      // Digit strings too big for Int16, such as "40000", are rejected here.
      if(!short.TryParse(ChkText, out qty)) return false;

      System.Diagnostics.Debug.Write("True" + strCR);
      return true;
    }
    //***********************************************************************
    // ProductNameテキストボックスの値チェック
    private void TextBox1_LostFocus(object sender, System.EventArgs e) {
      // The quantity is applied only when the text is non-empty, a row index is set and the value
      // passes Chk_TextBox; otherwise the box is left as it is.
      if(TextBox1.Text.Length == 0) return;
      if(nIndex == -1) return;
      if(Chk_TextBox(TextBox1.Text) == false) return;

      // TextBox1の内容をListView1にセット
      // ListView1に購入金額の合計を表示する
      int i = 0;
      TextBox1.Visible = false;
      if(System.Convert.ToInt16(TextBox1.Text) >= 0) {
        // Rows built by selectedIndexChanged already have three subitems, so the quantity
        // overwrites column 2.
        if(ListView1.Items[nIndex].SubItems.Count < 3) ListView1.Items[nIndex].SubItems.Add(TextBox1.Text);
        else ListView1.Items[nIndex].SubItems[2].Text = TextBox1.Text;
        int listnum = ListView1.Items.Count;
        // The total is recomputed across every row, not added to. Rows "$1200" with qty 2 and
        // "$300" with qty 1 give 2400 + 300 = 2700, shown as "$2700.00".
        for(int j = 0; j < listnum; j++) {
          if(ListView1.Items[j].SubItems.Count > 2)
          {
            string qty = ListView1.Items[j].SubItems[2].Text;
            string price = ListView1.Items[j].SubItems[1].Text;
            // A leading "$" is stripped before conversion.
            if(price.Substring(0, 1) == "$") price = price.Substring(1, price.Length - 1);
            i += System.Convert.ToInt16(price) * System.Convert.ToInt16(qty);
          }
        }
        Label8.Text = "$" + i.ToString() + ".00";
        TextBox1.Text = "";
        TextBox1.Visible = false;
        Button1.Enabled = true;
      }
    }
    //***********************************************************************
    // 別画面からの商品数量の取得
    private void ListView1_ItemActivate(object sender, System.EventArgs e) {
      // Opens the product form without blocking, stores it in Common.RouteSaleProduct and shows
      // the focused row's code in its Label12; any exception, such as having no focused item, is
      // discarded.
      try {
        Common.RouteSaleProduct = new frmRouteSaleProduct();
        Common.RouteSaleProduct.Label12.Text = ListView1.FocusedItem.Text;
        Common.RouteSaleProduct.Show();
      }
      catch {
      }
    }
    //***********************************************************************
    private void Button1_Click(object sender, System.EventArgs e) {
      // ShowDialog blocks until the signature form closes, so bSign is read only after signing
      // ends.
      frmSignature frmSiginature = new frmSignature();
      frmSiginature.Label2.Text = ComboBox1.Text;
      frmSiginature.ShowDialog();

      // Only the exact string "Signed" enables the receipt; any other value disables it.
      if(frmSiginature.bSign == "Signed") {
        Button3.Enabled = true;
        Label9.Text = "Signed";
      }
      else {
        Button3.Enabled = false;
        Label9.Text = "NoSigned";
      }
    }
    //***********************************************************************
    // TextBox1への商品数量の入力(ListView1の選択行の判定）
    private void ListView1_SelectedIndexChanged(object sender, System.EventArgs e) {
      // With no selection, focus returns to the quantity box.
      if(ListView1.SelectedIndices.Count == 0) {
        TextBox1.Focus();
        return;
      }
      else {
        TextBox1.Visible = true;
        TextBox1.Text = "";
        // The row index is found by matching the focused item's text against every row. If codes
        // repeat, the last match wins, since later non-matching rows don't reset nIndex once Flag
        // is false. The outer loop body runs exactly once.
        string inf = ListView1.FocusedItem.Text;
        // ListView1.Items.Countは、リストビューの現在の行数
        int listnum = ListView1.Items.Count;
        bool Flag = true;
        for(int ix = 0; Flag == true; ix++) {
          for(int i = 0; i < listnum; i++) {
            if(inf == ListView1.Items[i].Text) {
              nIndex = i;
              Flag = false;
            }
            if(Flag == true) nIndex = -1;
          }
          Flag = false;
        }
        // Listにデータが残っていれば
        if(ListView1.Items[nIndex].SubItems.Count > 2) {
          string st = ListView1.Items[nIndex].SubItems[2].Text;
          if(System.Convert.ToInt16(st) > 0) {
            TextBox1.Text = st;
          }
        }

        // Focus moves to the box only when a different row is picked than last time.
        if(pIndex != nIndex) {
          pIndex = nIndex;
          TextBox1.Focus();
        }
      }
    }
    //***********************************************************************
    private void Button3_Click(object sender, System.EventArgs e) {
      // プリンタの初期化
      Api.PRNOpen();
      // 文字モード設定
      Api.PRNTextOut(3, strInputCharANK);

      // Receipt
      Api.PRNTextOut(0, ((char)(27)).ToString() + "O" + ((char)2).ToString());
      // Each text block is preceded by escape sequences that are sent with the same first argument
      // 0 as ordinary text. Line breaks are sent with first argument 1.
      Api.PRNTextOut(0, ((char)(27)).ToString() + "S" + ((char)2).ToString() + ((char)2).ToString());
      Api.PRNTextOut(0, "================================");
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(0, "      DORDARIO World Company");
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(0, "                                ");
      Api.PRNTextOut(1, strCR);

      Api.PRNTextOut(0, ((char)(27)).ToString() + "O" + ((char)0).ToString());
      Api.PRNTextOut(0, ((char)(27)).ToString() + "S" + ((char)0).ToString() + ((char)0).ToString());
      Api.PRNTextOut(0, "Date & Time : " + System.DateTime.Now);
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(1, strCR);

      Api.PRNTextOut(0, ((char)(27)).ToString() + "O" + ((char)2).ToString());
      Api.PRNTextOut(0, ((char)(27)).ToString() + "S" + ((char)3).ToString() + ((char)3).ToString());
      Api.PRNTextOut(0, "      RECEIPT");
      Api.PRNTextOut(1, strCR);

      Api.PRNTextOut(0, ((char)(27)).ToString() + "O" + ((char)0).ToString());
      Api.PRNTextOut(0, ((char)(27)).ToString() + "S" + ((char)0).ToString() + ((char)0).ToString());
      Api.PRNTextOut(0, "Customer");
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(0, ((char)(27)).ToString() + "S" + ((char)2).ToString() + ((char)2).ToString());
      // The customer printed is the one the combo box shows now, the same one the signature dialog
      // received.
      Api.PRNTextOut(0, ComboBox1.Text);
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(1, strCR);

      Api.PRNTextOut(0, ((char)(27)).ToString() + "S" + ((char)1).ToString() + ((char)1).ToString());
      Api.PRNTextOut(0, "Product code        Price      Qty");
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(0, "============        =====      ===");
      Api.PRNTextOut(1, strCR);
      // Every row is printed, including rows left at quantity "0"; subitem 2 exists because
      // loading always adds one.
      for(int i = 0; i < ListView1.Items.Count; i++) {
        Api.PRNTextOut(0, ListView1.Items[i].SubItems[0].Text + "     ");
        Api.PRNTextOut(0, ListView1.Items[i].SubItems[1].Text + "       ");
        Api.PRNTextOut(0, ListView1.Items[i].SubItems[2].Text);
        Api.PRNTextOut(1, strCR);
      }

      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(0, ((char)(27)).ToString() + "S" + ((char)2).ToString() + ((char)2).ToString());
      Api.PRNTextOut(0, "Total Amount");
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(0, ((char)(27)).ToString() + "O" + ((char)2).ToString());
      Api.PRNTextOut(0, ((char)(27)).ToString() + "S" + ((char)4).ToString() + ((char)3).ToString());
      // The printed total is the label's text, so it reflects the last recomputation.
      Api.PRNTextOut(0, " " + Label8.Text);
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(1, strCR);

      Api.PRNTextOut(0, ((char)(27)).ToString() + "O" + ((char)0).ToString());
      Api.PRNTextOut(0, ((char)(27)).ToString() + "S" + ((char)1).ToString() + ((char)1).ToString());
      Api.PRNTextOut(0, "Signature");
      Api.PRNTextOut(1, strCR);
      // The signature bitmap is read from a fixed path and printed below the "Signature" caption.
      Api.PRNBMPOut("\\Program Files\\VDemo_CS_ENG\\lib\\signation.bmp");
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(1, strCR);
      Api.PRNTextOut(1, strCR);
      // プリンタのクローズ
      Api.PRNClose();
    }

    //***********************************************************************
    public class ColHeader : ColumnHeader {
      /// <summary>
      /// ascending holds the flag passed to the constructor; all three columns created in the load
      /// handler pass true.
      /// </summary>
      public bool ascending;

      public ColHeader(string text, int width, HorizontalAlignment align, bool asc) : base() {
        Text = text;
        Width = width;
        TextAlign = align;
        ascending = asc;
      }
    }
  }
}
