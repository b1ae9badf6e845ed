Imports PriviZo.Windows.Controls

''' <summary>
''' A form with the suite's text, number, search, layout, progress and picture controls, and in
''' the layout's panels a tree view, a tab panel and a folder tree (opened at the application data
''' folder, XDG_CONFIG_HOME); each event they raise is printed.
''' </summary>
Module ControlsExample

    ''' <summary>
    ''' Builds the controls, wires a printing handler to an event of each, then hands the form to
    ''' Application.Run, which blocks until the form is closed.
    ''' </summary>
    Sub Run()
        Dim form As New Form() With {.Text = "Controls", .ClientSize = New Size(620, 420)}
        Dim text As New ndTextc() With {.Location = New Point(10, 10), .Width = 180}
        ' With these two settings FormatNumber uses the pattern #,##0.00, so 1234.5 shows as
        ' 1,234.50.
        Dim number As New ndTextn() With {.Location = New Point(200, 10), .Width = 120, .ndDecimalCount = 2, .ndCommaFg = True}
        ' SearchMore lets the icon open the search-type menu. TimerInterval is in seconds, so
        ' TextChangedByTimer comes half a second after the last key, give or take one 100 ms tick.
        Dim search As New ndSearch() With {.Location = New Point(330, 10), .SearchMore = True, .TimerInterval = 0.5}
        Dim progress As New ndProgressBar() With {.Location = New Point(10, 40), .Width = 310}
        Dim picture As New ndPictureItem() With {.Location = New Point(500, 10)}
        Dim layout As New ndLayoutContainer() With {.Location = New Point(10, 120), .Size = New Size(600, 290)}
        AddHandler text.TextChanged, Sub() Console.WriteLine("ndTextc: " & text.ndTextBind)
        AddHandler number.LostFocus, Sub() Console.WriteLine("ndTextn: " & number.Text & " = " & CStr(number.ndTextBind))
        AddHandler search.TextChangedByTimer, Sub() Console.WriteLine("ndSearch: TextChangedByTimer")
        AddHandler search.SearchTypeClick, Sub(s, type) Console.WriteLine("ndSearch: SearchTypeClick " & type.ToString())
        AddHandler progress.ValueChanged, Sub() Console.WriteLine("ndProgressBar: " & progress.Value)
        AddHandler picture.PictureClick, Sub() Console.WriteLine("ndPictureItem: PictureClick")
        AddHandler picture.CheckedChanged, Sub() Console.WriteLine("ndPictureItem: CheckedChanged")
        AddHandler layout.Button1_Click, Sub()
                                             Console.WriteLine("ndLayoutContainer: Button1_Click")
                                             ' Each press of the tool bar's first button adds 25
                                             ' to the bar's value.
                                             progress.Value += 25
                                         End Sub
        AddHandler layout.InfoPanelVisibleChanged, Sub(s, e) Console.WriteLine("ndLayoutContainer: info panel visible " & e.Visible)
        layout.ndStatusLeft = "Ready"
        Dim tree As New ndTreeView() With {.Dock = DockStyle.Fill}
        ' True makes this a group label: AddNodes draws it bold with AutoCheck off, so it cannot
        ' be chosen, and indents its children 16 pixels.
        Dim group As New ndTreeNode("Phone", True)
        tree.Nodes.Add(group)
        For Each name As String In {"Contacts", "Messages", "Calendar"}
            group.ChildNodes.Add(New ndTreeNode(name, name))
        Next
        ' No handler here sets Cancel, so each chosen node stays chosen.
        AddHandler tree.SelectedIndexChanged, Sub(s, e) Console.WriteLine("ndTreeView: SelectedIndexChanged " & e.Node.Text)
        layout.Panel1.Controls.Add(tree)
        Dim tabs As New TabPanel() With {.Dock = DockStyle.Fill}
        AddHandler tabs.SelectedPageChanged, Sub() Console.WriteLine("TabPanel: SelectedPageChanged " & tabs.SelectedIndex)
        layout.Panel2.Controls.Add(tabs)
        tabs.Pages.Add(New TabPanelPage(New TextBox() With {.Multiline = True, .Text = "First page"}, "Notes"))
        tabs.Pages.Add(New TabPanelPage(New Form() With {.BackColor = Color.LightYellow}, "A form"))
        Dim folders As New ExpTree() With {.Dock = DockStyle.Fill}
        ' The first selected item is cast to CShItem to print its Path.
        AddHandler folders.ExpTreeNodeSelected, Sub(items, sender) Console.WriteLine("ExpTree: selected " & CType(items(0), CShItem).Path)
        folders.StartUpDirectory = ExpTree.StartDir.ApplicatationData
        layout.Panel3.Controls.Add(folders)
        ' At (10, 120) with size 600 × 290, the layout sits below the other controls and ends 10
        ' pixels from the right and bottom of the 620 × 420 client area.
        form.Controls.AddRange(New Control() {text, number, search, progress, picture, layout})
        Application.Run(form)
    End Sub

End Module
