using System;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace VDemo_CS_ENG {
  /// <summary>
  /// Drives the screens as a user does: raises a control's events through its On... method and
  /// answers a screen that ShowDialog opens.
  /// </summary>
  static class Driver {
    public static void Raise(Control ctrl, string name, EventArgs e) {
      ctrl.GetType().GetMethod("On" + name, BindingFlags.NonPublic | BindingFlags.Instance, null, new[] { e.GetType() }, null).Invoke(ctrl, new object[] { e });
    }

    public static void Pick(ListView list, int index) {
      list.Items[index].Focused = true;
      list.Items[index].Selected = true;
    }

    // Runs answer on the next shown screen of type T (and of that class name, if given), from
    // inside its modal loop; the screen is closed afterwards if answer left it open.
    public static void WhenShown<T>(Action<T> answer, string name = null) where T : Form {
      var timer = new Timer { Interval = 50 };
      timer.Tick += (s, e) => {
        T shown = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible && (name == null || f.GetType().Name == name));
        if(shown == null) return;
        timer.Dispose();
        try { answer(shown); }
        finally { if(shown.Visible) shown.Close(); }
      };
      timer.Start();
    }

    public static void CloseAll() {
      foreach(Form f in Application.OpenForms.Cast<Form>().ToList()) f.Close();
    }

    public static string[] Rows(ListView list) {
      return list.Items.Cast<ListViewItem>().Select(i => string.Join("|", i.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text))).ToArray();
    }
  }
}
