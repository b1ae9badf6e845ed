Imports PriviZo.Windows.Controls

''' <summary>
''' Each test hosts its controls on a fresh m_Form, drives them with synthetic keys or reflective
''' clicks, and checks the events recorded in m_Events.
''' </summary>
Public Class ControlsTests
    Implements IDisposable

    Private ReadOnly m_Form As New Form()
    Private ReadOnly m_Events As New List(Of String)

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Form.Close()
        m_Form.Dispose()
    End Sub

    ''' <summary>Puts the controls on the form, shows it, and focuses the first.</summary>
    Private Sub Host(ByVal ParamArray controls() As Control)
        ' Controls are stacked from y = 4 with a 4-pixel gap, so two controls 20 pixels high sit
        ' at y 4 and y 28.
        Dim top As Integer = 4
        For Each control As Control In controls
            control.Location = New Point(4, top)
            top += control.Height + 4
            m_Form.Controls.Add(control)
        Next
        m_Form.Show()
        Pump()
        ' Focus is called only when activating the form has not already put focus inside the first
        ' control, and the TextBase test expects GotFocus to be recorded just once.
        If Not controls(0).ContainsFocus Then controls(0).Focus()
        Pump()
    End Sub

    ''' <summary>
    ''' DoEvents runs in 10 ms steps until at least the given time has passed, and at least once
    ''' even for 0. Timers and delayed handlers need real time to pass, not a single DoEvents.
    ''' </summary>
    Private Shared Sub Pump(Optional ByVal milliseconds As Integer = 100)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While clock.ElapsedMilliseconds < milliseconds
    End Sub

    ''' <summary>
    ''' Types into the focused control as the keyboard does: each key's key-down, character and
    ''' key-up messages go to its window procedure. {ENTER}, {UP}, {DOWN} and {HOME} name keys.
    ''' </summary>
    Private Sub Type(ByVal keys As String)
        ' The pattern splits the keys into brace names or single characters, so "xy{UP}" gives
        ' "x", "y" and "{UP}". Each token goes to whichever control holds focus at that moment, so
        ' a key that moves focus, such as {ENTER}, sends the next keys elsewhere.
        Dim wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each token As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(keys, "\{\w+\}|.")
            Dim target As Control = Focused(m_Form)
            Dim key As Keys = Windows.Forms.Keys.None
            Dim character As Char = ChrW(0)
            Select Case token.Value
                Case "{ENTER}" : key = Windows.Forms.Keys.Enter : character = ChrW(13)
                Case "{UP}" : key = Windows.Forms.Keys.Up
                Case "{DOWN}" : key = Windows.Forms.Keys.Down
                Case "{HOME}" : key = Windows.Forms.Keys.Home
                Case Else
                    character = token.Value(0)
                    ' A letter maps to the key code of its capital, so "a" gives Keys.A (65).
                    ' Digits and signs such as "-" or "." get Keys.None and so send only a
                    ' character message.
                    key = If(Char.IsLetter(character), CType(AscW(Char.ToUpper(character)), Keys), Windows.Forms.Keys.None)
            End Select
            ' The three messages are the Win32 WM_KEYDOWN (&H100), WM_CHAR (&H102) and WM_KEYUP
            ' (&H101). A zero value is skipped, so arrow keys send no character, while non-letters
            ' send no key-down or key-up.
            For Each stroke In {Tuple.Create(&H100, CInt(key)), Tuple.Create(&H102, AscW(character)), Tuple.Create(&H101, CInt(key))}
                If stroke.Item2 = 0 Then Continue For
                wndProc.Invoke(target, {Message.Create(target.Handle, stroke.Item1, New IntPtr(stroke.Item2), IntPtr.Zero)})
            Next
            ' Pumping after each key lets the handlers for that key, such as a focus move, finish
            ' before the next key's target is looked up.
            Pump(20)
        Next
        Pump()
    End Sub

    ''' <summary>
    ''' The search is depth first and checks each child before its own children. It returns the
    ''' first focused control it meets, or Nothing when no control under parent has focus.
    ''' </summary>
    Private Shared Function Focused(ByVal parent As Control) As Control
        For Each child As Control In parent.Controls
            If child.Focused Then Return child
            Dim inner As Control = Focused(child)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Shared Function Inner(ByVal box As ndTextBase) As TextBox
        Return CType(box.Controls("m_TextBox"), TextBox)
    End Function

    <Fact>
    Public Sub TextBaseRaisesTheInnerTextBoxEventsAndItsButtons()
        Dim box As New ndTextBase() With {.ndButton1 = True, .ndButton2 = True, .ndButtonMore = True}
        AddHandler box.GotFocus, Sub() m_Events.Add("GotFocus")
        AddHandler box.KeyDown, Sub(s, e) m_Events.Add("KeyDown " & e.KeyCode.ToString())
        AddHandler box.KeyPress, Sub(s, e) m_Events.Add("KeyPress " & e.KeyChar)
        AddHandler box.KeyUp, Sub(s, e) m_Events.Add("KeyUp")
        AddHandler box.TextChanged, Sub() m_Events.Add("TextChanged " & box.Text)
        AddHandler box.ndButtonClick, Sub() m_Events.Add("ndButtonClick " & box.ndClickButton)
        AddHandler box.ndButtonMoreClick, Sub() m_Events.Add("ndButtonMoreClick")
        Host(box)
        Type("a")
        CType(box.Controls("button2"), Button).PerformClick()
        CType(box.Controls("buttonMore"), Button).PerformClick()
        ' Key messages sent to the inner text box come out of ndTextBase in the order key-down,
        ' key-press, text change, key-up. A click on button2 reports "button2" through
        ' ndClickButton.
        Assert.Equal({"GotFocus", "KeyDown A", "KeyPress a", "TextChanged a", "KeyUp", "ndButtonClick button2", "ndButtonMoreClick"}, m_Events)
        Assert.True(box.Controls("button1").Visible)
        ' The test expects button1 to show because its flag was set, and button3 to stay hidden
        ' because its flag was not.
        Assert.False(box.Controls("button3").Visible)
    End Sub

    <Fact>
    Public Sub TextcSelectsOnFocusMovesOnEnterAndDownAndKeepsItsLength()
        Dim first As New ndTextc() With {.ndMaxLength = 3}
        Dim second As New ndTextc()
        Host(first, second)
        ' With ndMaxLength 3 the fourth character is refused, and ndTextBind follows the text.
        Type("abcd")
        Assert.Equal("abc", first.Text)
        Assert.Equal("abc", first.ndTextBind)
        Type("{ENTER}")
        Assert.Same(second, m_Form.ActiveControl)
        ' "xy" goes into the second box and {UP} returns to the first, which selects its whole
        ' text on entry, so SelectionLength is 3.
        Type("xy{UP}")
        Assert.Same(first, m_Form.ActiveControl)
        Assert.Equal(3, Inner(first).SelectionLength)
        first.ndAutoTab = ndTextc.AutoTabType.Enter
        ' Once ndAutoTab is AutoTabType.Enter, a {DOWN} key leaves focus on the first box.
        Type("{DOWN}")
        Assert.Same(first, m_Form.ActiveControl)
    End Sub

    <Fact>
    Public Sub TextnTakesANumberAndShowsItRoundedWithSeparatorsOnLeaving()
        Dim number As New ndTextn() With {.ndDecimalCount = 2, .ndCommaFg = True, .ndRoundMode = ndTextn.RoundModeEnum.Round}
        Host(number, New TextBox())
        ' Of "-1234.5x6.7", the letter x, the second point and the 7 after two decimals are
        ' dropped, which leaves "-1234.56".
        Type("-1234.5x6.7")
        Assert.Equal("-1234.56", number.Text)
        Assert.Equal(-1234.56, CDbl(number.ndTextBind))
        Type("{ENTER}")
        ' {ENTER} moves focus to the plain TextBox, and on leaving the number shows with thousands
        ' separators. Returning focus removes them again.
        Assert.Equal("-1,234.56", number.Text)
        number.Focus()
        Pump()
        Assert.Equal("-1234.56", number.Text)
        number.ndTextBind = 2.5
        number.ndDecimalCount = 0
        number.ndMinus = False
        ' With ndMinus False the typed minus is refused. Leaving with 0 decimals and Round mode,
        ' the test expects 2.5 to show as "3".
        Type("{HOME}-{ENTER}")
        Assert.Equal("3", number.Text)
        number.ndDecimalCount = 2
        number.ndRoundMode = ndTextn.RoundModeEnum.None
        number.Focus()
        Pump()
        Inner(number).SelectAll()
        ' With RoundMode None and two decimals, typing 1.15 over the selected text keeps it as
        ' typed.
        Type("1.15{ENTER}")
        Assert.Equal("1.15", number.Text)
    End Sub

    <Fact>
    Public Sub SearchRaisesTextChangedByTimerAfterTheTypingAndItsSearchType()
        Dim search As New ndSearch() With {.TimerInterval = 0.3, .SearchMore = True}
        AddHandler search.TextChangedByTimer, Sub() m_Events.Add("TextChangedByTimer")
        AddHandler search.SearchTypeClick, Sub(s, type) m_Events.Add("SearchTypeClick " & type.ToString())
        Host(search)
        ' Typing two keys pumps for about 2 × 20 + 100 = 140 ms, and no event has fired by then.
        ' After 500 ms more, exactly one TextChangedByTimer is expected.
        Type("ab")
        Assert.Empty(m_Events)
        Pump(500)
        Assert.Equal({"TextChangedByTimer"}, m_Events)
        Dim icon As PictureBox = CType(search.Controls("IconButton"), PictureBox)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(icon, {EventArgs.Empty})
        ' Clicking the icon gives it a context menu, and its second item reports the Name search
        ' type.
        icon.ContextMenuStrip.Items(1).PerformClick()
        Assert.Equal("SearchTypeClick Name", m_Events.Last())
    End Sub

    <Fact>
    Public Sub LayoutContainerShowsItsToolButtonsAndTellsOfTheInfoPanel()
        Dim layout As New ndLayoutContainer()
        AddHandler layout.Button3_Click, Sub() m_Events.Add("Button3_Click")
        AddHandler layout.InfoPanelVisibleChanged, Sub(s, e) m_Events.Add("InfoPanel " & e.Visible)
        Host(layout)
        ' Button2 turns its tool button off, while Button1 stays on from the start.
        layout.Button2 = False
        Assert.False(layout.Button2)
        Assert.True(layout.Button1)
        layout.Controls("pnlTools").Controls("ndButton3").GetType()
        CType(layout.Controls("pnlTools").Controls("ndButton3"), ndButton).GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(layout.Controls("pnlTools").Controls("ndButton3"), {EventArgs.Empty})
        Dim splitter As Control = layout.Controls("TableLayoutPanel1").Controls("Spliter")
        ' Clicking the splitter hides the info panel and raises InfoPanelVisibleChanged with
        ' Visible False, after the Button3_Click from the tool button.
        splitter.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(splitter, {EventArgs.Empty})
        Assert.Equal({"Button3_Click", "InfoPanel False"}, m_Events)
        Assert.False(layout.InfoPanelVisible)
        Assert.False(layout.Panel3.Visible)
    End Sub

    <Fact>
    Public Sub ProgressBarMovesWithinItsRangeAndTellsOfEachChange()
        Dim bar As New ndProgressBar()
        AddHandler bar.ValueChanged, Sub() m_Events.Add("Value " & bar.Value)
        AddHandler bar.MinChanged, Sub() m_Events.Add("Min " & bar.Minimum)
        AddHandler bar.MaxChanged, Sub() m_Events.Add("Max " & bar.Maximum)
        Host(bar)
        ' The trace runs as follows. Value 150 is held at 100. Maximum 80 pulls Value down to 80.
        ' Minimum 90 pushes Value up to 90 and leaves Maximum at 90, with no Max event for that
        ' rise.
        bar.Value = 150
        bar.Maximum = 80
        bar.Minimum = 90
        Assert.Equal({"Value 100", "Max 80", "Value 80", "Min 90", "Value 90"}, m_Events)
        Assert.Equal(90, bar.Maximum)
    End Sub

    <Fact>
    Public Sub PictureItemRaisesPictureClickAndCheckedChanged()
        Dim item As New ndPictureItem()
        AddHandler item.PictureClick, Sub() m_Events.Add("PictureClick")
        AddHandler item.CheckedChanged, Sub() m_Events.Add("CheckedChanged")
        Host(item)
        Dim picture As Control = item.Controls("picImage")
        picture.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(picture, {EventArgs.Empty})
        item.ClickToCheck = False
        picture.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(picture, {EventArgs.Empty})
        ' Only the first event is CheckedChanged, so the first click checks the item. After
        ' ClickToCheck is turned off, no further CheckedChanged comes.
        Assert.Equal({"CheckedChanged", "PictureClick", "PictureClick"}, m_Events)
    End Sub

    <Fact>
    Public Sub ArraySubsetEnumeratorStepsOverTheFirstItemsOnly()
        ' The enumerator type is reached by name in the controls' assembly. It is built over three
        ' items with a count of 2, so it stops after "b".
        Dim type As Type = GetType(ndButton).Assembly.GetType("PriviZo.Windows.Controls.ndArraySubsetEnumerator")
        Dim items As IEnumerator = CType(Activator.CreateInstance(type, New Object() {New Object() {"a", "b", "c"}, 2}), IEnumerator)
        Dim seen As New List(Of Object)
        While items.MoveNext()
            seen.Add(items.Current)
        End While
        Assert.Equal({"a", "b"}, seen)
        items.Reset()
        ' After Reset, Current throws until MoveNext is called again.
        Assert.Throws(Of InvalidOperationException)(Function() items.Current)
    End Sub

End Class
