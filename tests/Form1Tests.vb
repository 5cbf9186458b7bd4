' Form1 used as a user uses it, in the program's folder (the runner's, which
' Application.StartupPath names) with the stand-in tools and systemmsg-e.ddf beside it.
' Dialogs are answered by a timer that finds them among the open forms.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The window under test; the constructor shows it and Dispose closes it unless a test already
    ''' has.
    ''' </summary>
    Private ReadOnly form As New L2_modder.Form1
    Private ReadOnly replies As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' The Tick handler runs on the UI thread, and a modal dialog runs its own message loop, so
    ''' ticks still arrive while a PerformClick waits on a dialog. That lets a queued reply close
    ''' the dialog and let the click return.
    ''' </summary>
    Private WithEvents answerer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' The text of the last message box that Acknowledge closed.
    ''' </summary>
    Private said As String

    Public Sub New()
        Environment.CurrentDirectory = Application.StartupPath
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Dispose()
        If Not form.IsDisposed Then form.Close()
    End Sub

    <Fact>
    Public Sub StartShowsTheFileMenuListAndEditor()
        Dim fileMenu As MenuItem = form.Menu.MenuItems(0)
        Assert.Equal("File", fileMenu.Text)
        ' The third item, Save, has a submenu of its own, checked next.
        Assert.Equal({"Load Messages", "Open Template", "Save", "Exit"}, From item As MenuItem In fileMenu.MenuItems Select item.Text)
        Assert.Equal({"Messages", "Template"}, From item As MenuItem In fileMenu.MenuItems(2).MenuItems Select item.Text)
        Assert.True(form.lstMessages.Visible AndAlso form.txtMessage.Visible AndAlso form.txtColour.Visible)
        ' Matches the 17 tab-separated fields that LoadRows writes for each row.
        Assert.Equal(17, form.lstMessages.Columns.Count)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindowAndDeletesTheWorkFiles()
        ' Empty work files are made first so that deleting them on Exit can be seen.
        File.WriteAllText("dis-dec-systemmsg-e.dat", "")
        File.WriteAllText("dec-systemmsg-e.dat", "")
        form.mnuExit.PerformClick()
        Assert.False(form.Visible)
        Assert.False(File.Exists("dis-dec-systemmsg-e.dat") OrElse File.Exists("dec-systemmsg-e.dat"))
    End Sub

    <Fact>
    Public Sub LoadMessagesListsEveryRowInItsColour()
        LoadRows(1000)
        Assert.Equal(1000, form.lstMessages.Items.Count)
        For i As Integer = 0 To 999
            Assert.Equal({CStr(i), "Message " & i, Colour(i), Colour(i)}, Shown(i))
        Next
    End Sub

    <Fact>
    Public Sub SaveMessagesWritesTheEditsBack()
        LoadRows(1000)
        form.lstMessages.Items(5).Selected = True
        form.txtMessage.Text = "Edited"
        form.txtColour.Text = "0A0B0C"
        form.cmdSave.PerformClick()
        ' Saving after the edit must remove both work files, and loading again reads back what was
        ' written, so row 5 shows the edit and row 6 is unchanged.
        form.mnuSaveMessages.PerformClick()
        Assert.False(File.Exists("dis-dec-systemmsg-e.dat") OrElse File.Exists("dec-systemmsg-e.dat"))
        form.mnuLoadMessages.PerformClick()
        Assert.Equal(1000, form.lstMessages.Items.Count)
        Assert.Equal({"5", "Edited", "0A0B0C", "0A0B0C"}, Shown(5))
        Assert.Equal({"6", "Message 6", Colour(6), Colour(6)}, Shown(6))
    End Sub

    <Fact>
    Public Sub SaveMessagesRefusesFewerThanAThousandRows()
        ' One row short of the thousand that saving needs; the file's bytes are kept to show that
        ' the refused save leaves it untouched.
        LoadRows(999)
        Dim before() As Byte = File.ReadAllBytes("systemmsg-e.dat")
        Answer(AddressOf Acknowledge)
        form.mnuSaveMessages.PerformClick()
        Assert.Equal("Please import the System messages before you try to export them", said)
        Assert.Equal(before, File.ReadAllBytes("systemmsg-e.dat"))
    End Sub

    <Fact>
    Public Sub PickingARowFillsTheEditorAndPreview()
        LoadRows(5)
        form.lstMessages.Items(3).Selected = True
        ' The colour shows both in the text box and as the preview's fore colour, e.g. Colour(3)
        ' gives 87, 39 and 21, so "572715".
        Assert.Equal({"3", Colour(3), "Message 3", "Message 3", Colour(3)}, {form.txtID.Text, form.txtColour.Text, form.txtMessage.Text, form.lblMessage.Text, Rgb(form.lblMessage.ForeColor)})
        ' Clearing the selection leaves the editor on its row.
        form.lstMessages.Items(3).Selected = False
        Assert.Equal({"3", "Message 3"}, {form.txtID.Text, form.txtMessage.Text})
    End Sub

    <Fact>
    Public Sub PickingAColourOpensOnTheCurrentOneAndPadsEachChannel()
        LoadRows(5)
        form.lstMessages.Items(2).Selected = True
        Dim opened As Color
        ' The reply runs while the colour dialog is open, so it can read the colour the dialog
        ' opened on before setting a new one.
        Answer(Sub(dialog)
                   opened = form.cld.Color
                   form.cld.Color = Color.FromArgb(10, 200, 5)
                   Press(dialog, "OK")
               End Sub)
        form.cmdColour.PerformClick()
        Assert.Equal(Colour(2), Rgb(opened))
        ' 10, 200 and 5 become "0AC805": each channel is padded to two digits.
        Assert.Equal({"0AC805", "0AC805"}, {form.txtColour.Text, Rgb(form.lblMessage.ForeColor)})
    End Sub

    <Fact>
    Public Sub SaveTextColourEditsTheSelectedRowOnly()
        LoadRows(5)
        ' Row snapshots taken while nothing is selected, so the save below must change none of
        ' them.
        Dim before = Enumerable.Range(0, 5).Select(AddressOf Shown).ToList()
        form.txtMessage.Text = "Edited"
        Answer(AddressOf Acknowledge)
        form.cmdSave.PerformClick()
        Assert.Equal("Please select an item to edit before trying to save changes", said)
        Assert.Equal(before, Enumerable.Range(0, 5).Select(AddressOf Shown))
        form.lstMessages.Items(4).Selected = True
        form.txtMessage.Text = "Edited"
        form.txtColour.Text = "102030"
        form.cmdSave.PerformClick()
        Assert.Equal({"4", "Edited", "102030", "102030"}, Shown(4))
        ' Only the four rows before the edited one are compared with their snapshots.
        Assert.Equal(before.Take(4), Enumerable.Range(0, 4).Select(AddressOf Shown))
    End Sub

    <Fact>
    Public Sub SearchStepsThroughTheMatchesUntilTheEnd()
        ' "PARTY" in capitals still finds "Join the party" and "Party is over", so matching
        ' ignores case; rows 4 and 5 keep "Message 4" and "Message 5".
        LoadRows(6, "Message 0", "Join the party", "Message 2", "Party is over")
        Answer(Entering("PARTY", "OK"))
        form.cmdSearch.PerformClick()
        Assert.Equal({"1", "Join the party"}, {form.txtID.Text, form.txtMessage.Text})
        Answer(Entering(Nothing, "OK"))
        form.cmdSearch.PerformClick()
        Assert.Equal({"3", "Party is over"}, {form.txtID.Text, form.txtMessage.Text})
        Answer(Entering(Nothing, "OK"))
        form.cmdSearch.PerformClick()
        ' No match follows row 3 and only one reply was queued, so this search must open no
        ' further box and keeps row 3 selected.
        Assert.Equal({3}, form.lstMessages.SelectedIndices.Cast(Of Integer))
        form.lstMessages.Items(5).Selected = True
        ' From the last row the search opens the input box and then a message box, so two replies
        ' are queued in that order.
        Answer(Entering(Nothing, "OK"), AddressOf Acknowledge)
        form.cmdSearch.PerformClick()
        Assert.Equal("Reached end of Messages", said)
    End Sub

    <Fact>
    Public Sub SaveTemplateWritesEachRowsColourOrAsksForAName()
        LoadRows(3)
        Dim template As String = SaveTemplate("saved.laucs")
        Assert.Equal({"<root>", vbTab & "<message ID=""0"" Color=""" & Colour(0) & """ />", vbTab & "<message ID=""1"" Color=""" & Colour(1) & """ />", vbTab & "<message ID=""2"" Color=""" & Colour(2) & """ />", "</root>"}, File.ReadAllLines(template))
        ' Cancelling the name dialog leaves no file name, which the form reports.
        Answer(Entering(Nothing, "Cancel"), AddressOf Acknowledge)
        form.mnuSaveTemplate.PerformClick()
        Assert.Equal("Please enter a valid filename", said)
    End Sub

    <Fact>
    Public Sub OpenTemplatePutsItsColoursBackOnTheRows()
        LoadRows(3)
        ' After the template is saved, every row is turned white, so only opening the template can
        ' bring the old colours back.
        Dim template As String = SaveTemplate("opened.laucs")
        For i As Integer = 0 To 2
            form.lstMessages.Items(i).Selected = True
            form.txtColour.Text = "FFFFFF"
            form.cmdSave.PerformClick()
        Next
        Answer(Entering(template, "Open"))
        form.mnuOpenTemplate.PerformClick()
        For i As Integer = 0 To 2
            Assert.Equal({CStr(i), "Message " & i, Colour(i), Colour(i)}, Shown(i))
        Next
        ' The template is no longer held open.
        File.Open(template, FileMode.Open, FileAccess.Write, FileShare.None).Close()
    End Sub

    ' Row i's colour as RRGGBB: its channels differ, and some are under 16.
    Private Shared Function Colour(ByVal i As Integer) As String
        ' Each channel is i times a different factor, mod 256; e.g. i = 1 gives 1D, 0D and 07, so
        ' padding to two digits is tested.
        Return (i * 29 Mod 256).ToString("X2") & (i * 13 Mod 256).ToString("X2") & (i * 7 Mod 256).ToString("X2")
    End Function

    Private Shared Function Rgb(ByVal c As Color) As String
        ' Masking drops the alpha byte, and X6 keeps leading zeros.
        Return (c.ToArgb() And &HFFFFFF).ToString("X6")
    End Function

    ' A row's ID, message, Red, Green and Blue columns as RRGGBB, and its colour.
    Private Function Shown(ByVal i As Integer) As String()
        Dim row As ListViewItem = form.lstMessages.Items(i)
        ' Columns 4, 5 and 6 hold blue, green and red, as LoadRows writes them, so reading them in
        ' reverse gives RRGGBB.
        Return {row.Text, row.SubItems(2).Text, row.SubItems(6).Text & row.SubItems(5).Text & row.SubItems(4).Text, Rgb(row.ForeColor)}
    End Function

    ' Makes systemmsg-e.dat with the stand-ins, as the program's own save does, then loads it.
    ' Row i has ID i, colour Colour(i) and the given message, else "Message i".
    Private Sub LoadRows(ByVal count As Integer, ByVal ParamArray messages() As String)
        Dim table As New List(Of String) From {"header"}
        For i As Integer = 0 To count - 1
            Dim c As String = Colour(i)
            ' Fields 4 to 6 take the colour's blue, green and red pairs; for i = 1 that is 07, 0D
            ' and 1D.
            table.Add(String.Join(vbTab, i, 0, If(i < messages.Length, messages(i), "Message " & i), 0, c.Substring(4), c.Substring(2, 2), c.Substring(0, 2), "FF", "", 0, 0, 0, 0, 0, 0, "", 0))
        Next
        ' The first line of the table is skipped by l2asm, so any text will do.
        File.WriteAllLines("dis-dec-systemmsg-e.dat", table)
        ' Each tool is waited for, since the next step reads the file it writes.
        Process.Start(Application.StartupPath & "/l2asm.exe", "-d systemmsg-e.ddf dis-dec-systemmsg-e.dat dec-systemmsg-e.dat").WaitForExit()
        Process.Start(Application.StartupPath & "/l2encdec.exe", "-h 413 dec-systemmsg-e.dat systemmsg-e.dat").WaitForExit()
        form.mnuLoadMessages.PerformClick()
    End Sub

    ' Saves the rows' colours with File > Save > Template under a new file name in the program's folder.
    Private Function SaveTemplate(ByVal fileName As String) As String
        Dim template As String = Path.Combine(Application.StartupPath, fileName)
        ' Deleting first means the file read afterwards comes from this save alone.
        File.Delete(template)
        Answer(Entering(template, "Save"))
        form.mnuSaveTemplate.PerformClick()
        Return template
    End Function

    ' Queues replies to the next dialogs, one a dialog, in the order they open.
    Private Sub Answer(ByVal ParamArray reply() As Action(Of Form))
        ' Replies are queued before the timer starts, so the first tick already has one ready.
        Array.ForEach(reply, AddressOf replies.Enqueue)
        answerer.Start()
    End Sub

    Private Sub answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerer.Tick
        ' Any visible open form other than the window under test is taken as the dialog to answer.
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form AndAlso f.Visible)
        If dialog IsNot Nothing Then
            ' The timer stops before the last reply runs, so no later tick calls Dequeue on an
            ' empty queue.
            If replies.Count = 1 Then answerer.Stop()
            replies.Dequeue()(dialog)
        End If
    End Sub

    Private Sub Acknowledge(ByVal box As Form)
        ' Reads the box's non-public msgbox_text field by reflection, so the message box's type
        ' must have a field of that name.
        said = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        Press(box, "OK")
    End Sub

    ' Types text, if any, into the dialog's text field (the search text, the file name) and presses
    ' the button.
    Private Function Entering(ByVal text As String, ByVal button As String) As Action(Of Form)
        Return Sub(dialog)
                   ' The first TextBox, or ComboBox whose text can be typed, among the dialog's
                   ' own controls takes the text; Nothing leaves the field as the dialog shows it.
                   If text IsNot Nothing Then dialog.Controls.Cast(Of Control)().First(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = text
                   Press(dialog, button)
               End Sub
    End Function

    ''' <summary>
    ''' Searches the controls depth first and clicks the first button with that caption; True tells
    ''' each caller up the chain to stop looking.
    ''' </summary>
    Private Shared Function Press(ByVal parent As Control, ByVal text As String) As Boolean
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then
                CType(c, Button).PerformClick()
                Return True
            End If
            If Press(c, text) Then Return True
        Next
        Return False
    End Function
End Class
