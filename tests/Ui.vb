''' <summary>
''' Drives dialogs as a user would: a timer on the test's thread waits for the next window to
''' open and acts on it, so that modal dialogs don't block the test.
''' </summary>
Friend Module Ui
    Private mFailure As Exception

    ''' <summary>
    ''' Runs act on the next window that opens (until the returned timer is disposed), or the next
    ''' of that Name when name is given. A failure closes the window and is thrown by Done.
    ''' </summary>
    Function OnNextForm(ByVal act As Action(Of Form), Optional ByVal name As String = Nothing) As Timer
        Dim before = Application.OpenForms.Cast(Of Form).ToList()
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso Not before.Contains(x) AndAlso (name Is Nothing OrElse x.Name = name))
                               If f Is Nothing Then Exit Sub
                               t.Dispose()
                               Try
                                   act(f)
                               Catch ex As Exception
                                   mFailure = If(mFailure, ex)
                                   f.Close()
                               End Try
                           End Sub
        t.Start()
        Return t
    End Function

    Sub Done()
        Dim ex = mFailure
        mFailure = Nothing
        If ex IsNot Nothing Then Throw New Exception("in a dialog", ex)
    End Sub

    Function Find(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Clicks the button of that name, or else of that text.
    ''' </summary>
    Sub Click(ByVal f As Form, ByVal name As String)
        Dim b = f.Controls.Find(name, True).OfType(Of Button).FirstOrDefault()
        If b Is Nothing Then b = AllControls(f).OfType(Of Button).First(Function(x) x.Text = name)
        b.PerformClick()
    End Sub

    Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>
    ''' The text of a message box (Mono's MessageBox form keeps it in a field).
    ''' </summary>
    Function MessageText(ByVal f As Form) As String
        Return CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
    End Function

    ''' <summary>
    ''' Answers a file dialog: types the file's path (or several quoted names in the dialog's
    ''' folder) and clicks Open, once Mono's dialog has listed its folder (Open while it lists
    ''' can hang it).
    ''' </summary>
    Sub ChooseFile(ByVal f As Form, ByVal name As String)
        Pump(500)
        AllControls(f).OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = name
        Click(f, "Open")
    End Sub

    ''' <summary>
    ''' Clicks the file of that name in a file dialog's list, once the dialog has listed its folder.
    ''' </summary>
    Sub ClickListedFile(ByVal f As Form, ByVal name As String)
        Pump(500)
        AllControls(f).OfType(Of ListView).First().Items.Cast(Of ListViewItem).First(Function(i) i.Text = name).Selected = True
    End Sub

    ''' <summary>
    ''' Lets the windows work for a moment (a file dialog listing its folder, modeless windows, timers).
    ''' </summary>
    Sub Pump(Optional ByVal milliseconds As Integer = 300)
        Dim till = Now.AddMilliseconds(milliseconds)
        While Now < till
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub
End Module
