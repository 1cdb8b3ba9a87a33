Imports System.Reflection
Imports System.Threading

''' <summary>
''' Works the forms as a user does under Xvfb: controls found by Name, buttons clicked, trees edited,
''' and the dialogs and message boxes they open filled in and answered.
''' </summary>
Module Ui
    Public Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    Public Sub Click(ByVal form As Form, ByVal name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    Public Function Names(ByVal form As Form, ByVal tree As String) As String()
        Return Find(Of TreeView)(form, tree).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    Public Sub SelectNode(ByVal form As Form, ByVal tree As String, ByVal text As String)
        Dim view As TreeView = Find(Of TreeView)(form, tree)
        view.SelectedNode = view.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = text)
    End Sub

    Public Sub DoubleClick(ByVal form As Form, ByVal tree As String, ByVal text As String)
        SelectNode(form, tree, text)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Find(Of TreeView)(form, tree), {EventArgs.Empty})
    End Sub

    ''' <summary>Types text into the label editor the form opened and ends the edit as Enter does.</summary>
    Public Sub TypeLabel(ByVal form As Form, ByVal tree As String, ByVal text As String)
        Dim view As TreeView = Find(Of TreeView)(form, tree)
        view.Controls.OfType(Of TextBox).Single().Text = text
        view.SelectedNode.EndEdit(False)
    End Sub

    ''' <summary>Fills in the login boxes, checks the named options and clicks Go.</summary>
    Public Sub LogIn(ByVal form As Form, ByVal port As Integer, ParamArray options() As String)
        Find(Of TextBox)(form, "txtHost").Text = "127.0.0.1"
        Find(Of TextBox)(form, "txtPort").Text = port.ToString()
        Find(Of TextBox)(form, "txtLogin").Text = "demo"
        Find(Of TextBox)(form, "txtPass").Text = "demo"
        For Each box As String In {"chkPassive", "chkBinary", "chkSSL", "chkOverWrite", "chkReadOnly"}
            Find(Of CheckBox)(form, box).Checked = options.Contains(box)
        Next
        Click(form, "btnConnect")
    End Sub

    Public Function StatusText(ByVal form As Form, ByVal item As String) As String
        Return Find(Of StatusStrip)(form, "status").Items(item).Text
    End Function

    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Date.Now.AddSeconds(60)
        Do Until condition()
            If Date.Now > deadline Then Throw New TimeoutException()
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Runs action and answers the first window of the kind (a type name) that it opens.</summary>
    Public Sub Answer(ByVal action As Action, ByVal kind As String, ByVal respond As Action(Of Form))
        Using timer As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim shown As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = kind)
                                       If shown IsNot Nothing Then
                                           timer.Stop()
                                           respond(shown)
                                       End If
                                   End Sub
            timer.Start()
            action()
        End Using
    End Sub

    ''' <summary>The text of the message box that action shows, closed with its OK button.</summary>
    Public Function Message(ByVal action As Action) As String
        Dim text As String = Nothing
        Answer(action, "MessageBoxForm", Sub(box)
                                             text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
                                             CType(box.AcceptButton, Button).PerformClick()
                                         End Sub)
        Return text
    End Function

    ''' <summary>Runs action and types the path into the open or save dialog it shows, then presses OK.</summary>
    Public Sub ChooseFile(ByVal action As Action, ByVal path As String)
        Answer(action, "DialogForm", Sub(dialog)
                                         dialog.Controls.OfType(Of ComboBox).Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                                         CType(dialog.AcceptButton, Button).PerformClick()
                                     End Sub)
    End Sub

    ''' <summary>
    ''' Runs action and, in the folder dialog it shows, opens Desktop, My Computer, the file system and
    ''' the folders of the path down to the folder, then presses OK.
    ''' </summary>
    Public Sub ChooseFolder(ByVal action As Action, ByVal folder As String)
        Answer(action, "DialogForm", Sub(dialog)
                                         Dim tree As TreeView = dialog.Controls.OfType(Of TreeView).Single()
                                         Dim node As TreeNode = tree.Nodes(0)
                                         node.Expand()
                                         node = node.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "My Computer")
                                         node.Expand()
                                         node = node.Nodes.Cast(Of TreeNode).Single(Function(n) CStr(n.Tag) = "/")
                                         For Each part As String In folder.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
                                             node.Expand()
                                             node = node.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = part)
                                         Next
                                         tree.SelectedNode = node
                                         CType(dialog.AcceptButton, Button).PerformClick()
                                     End Sub)
    End Sub
End Module
