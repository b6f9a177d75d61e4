Imports System.Reflection

''' <summary>
''' Drives the screens as a user does: raises a control's events through its On... method and
''' answers a screen that ShowDialog opens.
''' </summary>
Module Driver

    Sub Raise(ByVal ctrl As Control, ByVal name As String, ByVal e As EventArgs)
        ctrl.GetType().GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(ctrl, New Object() {e})
    End Sub

    ' Double click: the first click picks the row, the second focuses it again and activates it.
    Sub Activate(ByVal list As ListView, ByVal index As Integer)
        Pick(list, index)
        list.Items(index).Focused = True
        Raise(list, "ItemActivate", EventArgs.Empty)
    End Sub

    Sub Pick(ByVal list As ListView, ByVal index As Integer)
        list.Items(index).Focused = True
        list.Items(index).Selected = True
    End Sub

    ' Runs answer on the next shown screen of type T (and of that class name, if given), from
    ' inside its modal loop; the screen is closed afterwards if answer left it open. Disposing the
    ' timer that it returns stops the watch for a screen that did not come.
    Function WhenShown(Of T As Form)(ByVal answer As Action(Of T), Optional ByVal name As String = Nothing) As Timer
        Dim timer As New Timer()
        timer.Interval = 50
        AddHandler timer.Tick, Sub()
                                   Dim shown As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso (name Is Nothing OrElse f.GetType().Name = name))
                                   If shown Is Nothing Then Return
                                   timer.Dispose()
                                   Try
                                       answer(shown)
                                   Finally
                                       If shown.Visible Then shown.Close()
                                   End Try
                               End Sub
        timer.Start()
        Return timer
    End Function

    Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    Function Rows(ByVal list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
    End Function

End Module
