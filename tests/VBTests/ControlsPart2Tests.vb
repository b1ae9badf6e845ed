Imports System.ComponentModel
Imports System.IO
Imports PriviZo.Windows.Controls

''' <summary>
''' xUnit makes a new instance for each test and calls Dispose after it, so every test gets a fresh
''' m_Form and an empty m_Events. Tests record events as strings and compare the list with the order
''' they expect.
''' </summary>
Public Class ControlsPart2Tests
    Implements IDisposable

    Private ReadOnly m_Form As New Form()
    Private ReadOnly m_Events As New List(Of String)

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Form.Close()
        m_Form.Dispose()
    End Sub

    ''' <summary>
    ''' The control fills a 400 by 300 client area. DoEvents runs the messages that showing the form
    ''' queued, so the control has its handle and layout before a test reads positions or sizes.
    ''' </summary>
    Private Sub Host(ByVal control As Control)
        control.Dock = DockStyle.Fill
        m_Form.ClientSize = New Size(400, 300)
        m_Form.Controls.Add(control)
        m_Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Invoking the protected OnClick through reflection raises Click as a mouse click would,
    ''' without sending real input to the screen.
    ''' </summary>
    Private Shared Sub Click(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub TabSelectorIsCheckedByAClickAndTellsOfEachChange()
        Dim selector As New ndTabSelector()
        AddHandler selector.CheckedChanged, Sub() m_Events.Add("CheckedChanged " & selector.Checked)
        Host(selector)
        ' The first click checks the selector. The second click raises nothing, since the expected
        ' list has a single True, so a click leaves a checked selector checked and only the setter
        ' clears it.
        Click(selector)
        Click(selector)
        selector.Checked = False
        Assert.Equal({"CheckedChanged True", "CheckedChanged False"}, m_Events)
    End Sub

    <Fact>
    Public Sub TheDesignerKeepsWhatDiffersFromTheStartingValuesAndTheSettingsAreMade()
        ' A property a control lacks, or one without a DefaultValue attribute, is skipped. For the
        ' rest, a freshly made control must answer ShouldSerializeValue with False, meaning its
        ' starting value equals its declared default and the designer writes nothing for it.
        For Each control As Control In New Control() {New ndTextn(), New ndTextBase(), New ndProgressBar()}
            For Each name As String In {"ndDecimalCount", "AutoSize", "StateTextTextAlign"}
                Dim [property] As PropertyDescriptor = TypeDescriptor.GetProperties(control)(name)
                If [property] IsNot Nothing AndAlso [property].Attributes.OfType(Of DefaultValueAttribute)().Any() Then
                    Assert.False([property].ShouldSerializeValue(control), control.GetType().Name & "." & name)
                End If
            Next
        Next
        ' The settings class is reached by its full name in the controls' assembly, and its shared
        ' Default property must give an instance.
        Assert.NotNull(GetType(ndButton).Assembly.GetType("PriviZo.Windows.Controls.My.MySettings").GetProperty("Default").GetValue(Nothing))
    End Sub

    <Fact>
    Public Sub TreeViewShowsItsNodesAndTellsOfTheChoiceWhichAHandlerMayCancel()
        Dim tree As New ndTreeView()
        Dim group As New ndTreeNode("Phone", True)
        Dim contacts As New ndTreeNode("contacts", "Contacts")
        Dim messages As New ndTreeNode("messages", "Messages")
        tree.Nodes.Add(group)
        group.ChildNodes.Add(contacts)
        group.ChildNodes.Add(messages)
        AddHandler group.ChildNodes.CheckedChanged, Sub(node) m_Events.Add("CheckedChanged " & node.Name & " " & node.Checked)
        ' The handler records every selection and cancels only the one that lands on messages.
        AddHandler tree.SelectedIndexChanged, Sub(s, e)
                                                  m_Events.Add("SelectedIndexChanged " & e.Node.Name)
                                                  e.Cancel = e.Node Is messages
                                              End Sub
        Host(tree)
        ' Child nodes are laid out below and to the right of their group node.
        Assert.True(contacts.Top > group.Top AndAlso contacts.Left > group.Left)
        Assert.False(group.AutoCheck)
        Assert.Same(contacts, group.ChildNodes("contacts"))
        contacts.Checked = True
        Assert.Same(contacts, tree.SelectedNode)
        m_Events.Clear()
        ' Checking messages raises SelectedIndexChanged, which the handler cancels. The selection
        ' stays on contacts, contacts stays checked and messages ends unchecked, yet a
        ' CheckedChanged with True is still recorded for messages.
        messages.Checked = True
        Assert.Equal("SelectedIndexChanged messages", m_Events.First(Function(e) e.StartsWith("Selected")))
        Assert.Same(contacts, tree.SelectedNode)
        Assert.True(contacts.Checked)
        Assert.False(messages.Checked)
        Assert.Contains("CheckedChanged messages True", m_Events)
    End Sub

    <Fact>
    Public Sub TabPanelShowsEachPageWithItsTabMovesThroughThemAndClosesThem()
        Dim tabs As New TabPanel()
        AddHandler tabs.SelectedPageChanged, Sub() m_Events.Add("Selected " & tabs.SelectedIndex)
        Host(tabs)
        ' PageForm takes either a Form or a plain control, which is why the two pages are cast
        ' differently below.
        Dim first As New TabPanelPage(New Form(), "Contacts")
        Dim second As New TabPanelPage(New TextBox(), "Messages")
        AddHandler second.TitleChanged, Sub() m_Events.Add("Title " & second.Title)
        tabs.Pages.Add(first)
        tabs.Pages.Add(second)
        Application.DoEvents()
        ' Adding each page selects it, so the events read 0 and then 1, and only the second page's
        ' content is visible.
        Assert.Equal({"Selected 0", "Selected 1"}, m_Events)
        Assert.True(CType(second.PageForm, Control).Visible)
        Assert.False(CType(first.PageForm, Form).Visible)
        ' The first child of the panel is taken to be the tab bar, and its arrow and close buttons
        ' are found by name.
        Dim bar As Control = tabs.Controls(0)
        Click(bar.Controls("m_pbLeft"))
        Assert.Equal(0, tabs.SelectedIndex)
        Click(bar.Controls("m_pbRight"))
        Assert.Equal(1, tabs.SelectedIndex)
        second.Title = "Messages (2)"
        Assert.Equal("Title Messages (2)", m_Events.Last())
        m_Events.Clear()
        ' Closing removes the selected second page and leaves the first selected at 0. Removing
        ' the last page gives SelectedIndex -1, so after the clear exactly these two changes are
        ' recorded.
        Click(bar.Controls("m_pbClose"))
        Assert.Equal(1, tabs.Pages.Count)
        Assert.Same(first, tabs.Pages.Page(0))
        Assert.Equal(0, tabs.SelectedIndex)
        tabs.Pages.RemoveAt(0)
        Assert.Equal(0, tabs.Pages.Count)
        Assert.Equal(-1, tabs.SelectedIndex)
        Assert.Equal({"Selected 0", "Selected -1"}, m_Events)
    End Sub

    <Fact>
    Public Sub FolderTreeOpensAtTheStartUpFolderExpandsItAndTellsOfTheSelection()
        ' A unique temporary folder holds two folders, a nested one and a file, so the test can
        ' check that only folders are listed and that expanding loads the nested one.
        Dim home As String = Path.Combine(Path.GetTempPath(), "exptree_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(home, "Music", "Albums"))
        Directory.CreateDirectory(Path.Combine(home, "Photos"))
        File.WriteAllText(Path.Combine(home, "notes.txt"), "")
        Dim oldConfig As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        ' The test expects the ApplicatationData start to open at XDG_CONFIG_HOME, so it points
        ' that variable at the temporary folder and restores the old value in Finally.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home)
        Try
            Dim tree As New ExpTree()
            AddHandler tree.StartUpDirectoryChanged, Sub(value) m_Events.Add("StartUpDirectoryChanged " & value.ToString())
            AddHandler tree.ExpTreeNodeSelected, Sub(items, sender) m_Events.Add("Selected " & CType(items(0), CShItem).Path)
            Host(tree)
            m_Events.Clear()
            Dim view As TreeView = CType(tree.Controls("tv1"), TreeView)
            tree.StartUpDirectory = ExpTree.StartDir.ApplicatationData
            Dim root As TreeNode = view.Nodes(0)
            ' notes.txt is absent from the list, and Music comes before Photos.
            Assert.Equal({"Music", "Photos"}, root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            root.Nodes(0).Expand()
            Assert.Equal("Albums", root.Nodes(0).Nodes(0).Text)
            ' Setting SelectedNode raises ExpTreeNodeSelected with the item for that folder, whose
            ' Path is the full folder path.
            view.SelectedNode = root.Nodes(1)
            Assert.Equal({"StartUpDirectoryChanged ApplicatationData", "Selected " & Path.Combine(home, "Photos")}, m_Events)
            Assert.Equal(Path.Combine(home, "Photos"), tree.SelectedItem.Path)
            tree.StartUpDirectory = ExpTree.StartDir.Printers
            ' Under the Printers start this setup expects the root to have no child nodes.
            Assert.Equal(0, view.Nodes(0).Nodes.Count)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfig)
            ' The recursive delete runs even when an assert fails, so no temporary folders are
            ' left behind.
            Directory.Delete(home, True)
        End Try
    End Sub

End Class
