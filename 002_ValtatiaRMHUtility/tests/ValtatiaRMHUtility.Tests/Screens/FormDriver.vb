''' <summary>
''' Test helper: drives the program's forms as a user would, on a WinForms UI thread of its own (so that the
''' BackgroundWorkers report back to it), answering the message boxes and file dialogs that the forms open
''' and recording what they said.
''' </summary>
Public Class FormDriver
    ''' <summary>Every message box shown, as "caption: text".</summary>
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>The path typed into the next file dialog.</summary>
    Public Property FilePath As String
    Private WithEvents m_timer As Timer
    Private m_dialogActions As New List(Of KeyValuePair(Of Type, Action(Of Form)))
    Private m_fileDialogs As New List(Of FileDialog)

    ''' <summary>The one UI thread of the test run (Mono's WinForms serves a single UI thread well), with its pump form.</summary>
    Private Shared s_pump As Form

    Private Shared Function Pump() As Form
        If s_pump Is Nothing Then
            Dim ready As New Threading.ManualResetEvent(False)
            Dim t As New Threading.Thread(
                Sub()
                    s_pump = New Form()
                    Dim unused = s_pump.Handle
                    ready.Set()
                    Application.Run()
                End Sub) With {.IsBackground = True}
            t.SetApartmentState(Threading.ApartmentState.STA)
            t.Start()
            ready.WaitOne()
        End If
        Return s_pump
    End Function

    ''' <summary>Runs the action on the UI thread, then closes every form that it left open.</summary>
    Public Shared Sub Run(action As Action(Of FormDriver))
        Dim failure As Exception = Nothing
        Dim d As New FormDriver()
        Dim done As New Threading.ManualResetEvent(False)
        Dim pumpForm = Pump()
        pumpForm.BeginInvoke(New MethodInvoker(
            Sub()
                d.m_timer = New Timer With {.Interval = 100}
                d.m_timer.Start()
                Try
                    action(d)
                Catch ex As Exception
                    failure = ex
                Finally
                    d.m_timer.Stop()
                    For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot pumpForm).ToList()
                        f.Dispose()
                    Next
                    done.Set()
                End Try
            End Sub))
        If Not done.WaitOne(TimeSpan.FromSeconds(90)) Then Throw New TimeoutException("The form run did not finish (messages shown: " & String.Join(" | ", d.Messages) & ")")
        If failure IsNot Nothing Then Throw New Exception(failure.Message & " (messages shown: " & String.Join(" | ", d.Messages) & ")", failure)
    End Sub

    ''' <summary>Opens a child form inside a main window, as the left menu does.</summary>
    Public Function OpenChild(Of T As Form)(child As T) As T
        Dim main As New frmMain()
        main.Show()
        child.MdiParent = main
        child.Show()
        Return child
    End Function

    ''' <summary>Lets the UI thread run until a message box with this "caption: text" was shown (at most 20 s).</summary>
    Public Sub WaitFor(message As String)
        WaitUntil(Function() Messages.Contains(message))
    End Sub

    ''' <summary>Lets the UI thread run until the condition holds (at most 20 s).</summary>
    Public Sub WaitUntil(condition As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(20)
        While Not condition() AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Lets the file dialog of a form be answered with FilePath, opened in its folder.</summary>
    Public Sub Watch(dlg As FileDialog)
        dlg.InitialDirectory = IO.Path.GetDirectoryName(FilePath)
        m_fileDialogs.Add(dlg)
    End Sub

    ''' <summary>Runs the action once on the next visible form of type T (a modal dialog that the form opens).</summary>
    Public Sub InDialog(Of T As Form)(action As Action(Of T))
        m_dialogActions.Add(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) action(CType(f, T))))
    End Sub

    Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            Dim pending = m_dialogActions.FirstOrDefault(Function(p) p.Key Is f.GetType())
            If pending.Value IsNot Nothing AndAlso f.Visible Then
                m_dialogActions.Remove(pending)
                f.BeginInvoke(New MethodInvoker(Sub() pending.Value.Invoke(f))) ' after this tick, so that the ticks go on under its own message boxes
            End If
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim text = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f))
                Messages.Add(f.Text & ": " & text)
                Dim buttons = CType(f.GetType().GetField("msgbox_buttons", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f), MessageBoxButtons)
                f.DialogResult = If(buttons = MessageBoxButtons.YesNo, DialogResult.Yes, DialogResult.OK)
            End If
        Next
        For Each dlg In m_fileDialogs
            Dim ok = CType(GetType(FileDialog).GetField("openSaveButton", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(dlg), Button)
            If ok IsNot Nothing AndAlso ok.FindForm() IsNot Nothing AndAlso ok.FindForm().Visible Then
                CType(GetType(FileDialog).GetField("fileNameComboBox", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(dlg), ComboBox).Text = FilePath
                ok.PerformClick()
            End If
        Next
    End Sub

    ''' <summary>Calls a form's private handler or member by name.</summary>
    Public Shared Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        Dim m = target.GetType().GetMethods(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Try
            Return m.Invoke(target, args)
        Catch ex As Reflection.TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Private Shared Function Member(target As Object, name As String) As Object
        Return target.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(target)
    End Function

    Public Shared Function GetPrivate(target As Object, name As String) As Object
        Return target.GetType().GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(target)
    End Function

    ''' <summary>Clicks the form's ribbon button with this caption, as a user would.</summary>
    Public Shared Sub ClickTool(form As Form, caption As String)
        form.Controls.OfType(Of Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea)().SelectMany(Function(a) a.Controls.OfType(Of ToolStrip)()).
            SelectMany(Function(s) s.Items.OfType(Of ToolStripItem)()).First(Function(i) i.Text = caption).PerformClick()
    End Sub

    ''' <summary>Clicks the first button with this text anywhere inside the control (e.g. a left-menu item or group).</summary>
    Public Shared Sub ClickButton(parent As Control, text As String)
        Dim found = FindButton(parent, text)
        If found Is Nothing Then Throw New InvalidOperationException("No button '" & text & "'")
        found.PerformClick()
    End Sub

    Private Shared Function FindButton(parent As Control, text As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then Return DirectCast(c, Button)
            Dim inner = FindButton(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Double-clicks a grid row: its first visible cell becomes current, then the grid gets the double click.</summary>
    Public Shared Sub DoubleClickRow(form As Object, row As Infragistics.Win.UltraWinGrid.UltraGridRow)
        Dim ugrid = CType(Member(form, "gvData"), Infragistics.Win.UltraWinGrid.UltraGrid)
        Dim grid As DataGridView = ugrid
        Dim index = Array.IndexOf(Rows(ugrid), row)
        Dim column = grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).First().Index
        grid.CurrentCell = grid.Rows(index).Cells(column)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            Invoke(grid, {New DataGridViewCellEventArgs(column, index)})
    End Sub

    ''' <summary>The rows that the grid shows (after its filter).</summary>
    Public Shared Function Rows(grid As Infragistics.Win.UltraWinGrid.UltraGrid) As Infragistics.Win.UltraWinGrid.UltraGridRow()
        Return grid.Rows.GetFilteredInNonGroupByRows()
    End Function

    ''' <summary>The values of one column over the rows that the grid shows.</summary>
    Public Shared Function Column(grid As Infragistics.Win.UltraWinGrid.UltraGrid, key As String) As List(Of String)
        Return Rows(grid).Select(Function(r) CStr(r.Cells(key).Value & "")).ToList()
    End Function
End Class
