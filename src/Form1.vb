' Edits a tab-separated message table produced by external helper programs, showing one row per
' message in a list view and letting the user change a row's text and colour. Loading runs two
' helpers in sequence, reads the resulting text file into the list and keeps its header line in
' firstline. Saving writes the list back in the same column order, runs two helpers to rebuild the
' data file, then deletes the intermediate files. The editor fields mirror the selected row:
' selecting a row loads them, and Save writes them back. Colours live in sub-items 6, 5 and 4 as
' two-digit hex pairs joined in that order into an RRGGBB string, and templates store only each
' row's ID and colour.
Imports System.IO
Imports System.ComponentModel
Partial Public Class Form1
    ''' <summary>
    ''' Number of data rows read by the last load, header excluded; the search loop uses count - 1
    ''' as its last index.
    ''' </summary>
    Public count As Integer
    ''' <summary>
    ''' Header line of the disassembled file, set aside at load so the export can write it back
    ''' before the data rows.
    ''' </summary>
    Public firstline As String
    ''' <summary>
    ''' Last search text, offered as the default the next time the search box opens.
    ''' </summary>
    Public lasttext As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Entry point; the STAThread attribute gives the UI thread the single-threaded apartment that
    ''' Windows Forms dialogs such as the colour and file dialogs need.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    ''' <summary>
    ''' MultiSelect is off, so at most one row is selected; the loop keeps the last selected index.
    ''' When the selection is cleared, the editor keeps the row it shows.
    ''' </summary>
    Private Sub lstMessages_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMessages.SelectedIndexChanged
        Dim x, selected_item
        If lstMessages.SelectedItems.Count = 0 Then Exit Sub
        For x = 0 To lstMessages.Items.Count - 1 Step 1
            If lstMessages.Items.Item(x).Selected Then
                selected_item = x

            End If
        Next

        txtID.Text = lstMessages.Items.Item(CInt(selected_item)).SubItems().Item(0).Text
        ' Sub-items 6, 5 and 4 are read in that order as the red, green and blue pairs, so "FF",
        ' "80" and "00" give "FF8000", and the label then draws its text in #FF8000.
        txtColour.Text = lstMessages.Items.Item(CInt(selected_item)).SubItems().Item(6).Text + lstMessages.Items.Item(CInt(selected_item)).SubItems().Item(5).Text + lstMessages.Items.Item(CInt(selected_item)).SubItems().Item(4).Text
        txtMessage.Text = lstMessages.Items.Item(CInt(selected_item)).SubItems().Item(2).Text
        lblMessage.Text = txtMessage.Text
        lblMessage.ForeColor() = ColorTranslator.FromHtml("#" + txtColour.Text)
    End Sub

    Private Sub cmdColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColour.Click
        Dim strRed, strGreen, strBlue As String
        cld.AllowFullOpen = True
        cld.FullOpen = True
        ' Seeding the dialog with the current colour means that if it is cancelled, the colour
        ' read back below is the one already shown.
        cld.Color() = ColorTranslator.FromHtml("#" + txtColour.Text)
        cld.ShowDialog()
        ' Hex drops leading zeros, so each channel is padded to two digits; a red of 10 gives "A",
        ' padded to "0A", keeping the joined string at six digits for FromHtml and for the
        ' two-character splits in cmdSave_Click.
        If Len(Hex(cld.Color.R)) = 1 Then
            strRed = "0" + Hex(cld.Color.R)
        Else
            strRed = Hex(cld.Color.R)
        End If
        If Len(Hex(cld.Color.G)) = 1 Then
            strGreen = "0" + Hex(cld.Color.G)
        Else
            strGreen = Hex(cld.Color.G)
        End If
        If Len(Hex(cld.Color.B)) = 1 Then
            strBlue = "0" + Hex(cld.Color.B)
        Else
            strBlue = Hex(cld.Color.B)
        End If
        txtColour.Text = strRed + strGreen + strBlue
        lblMessage.ForeColor() = ColorTranslator.FromHtml("#" + txtColour.Text)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' An empty ID means no row has been loaded into the editor yet, and with no row selected
        ' there is no row to write to.
        If txtID.Text = "" Or lstMessages.SelectedItems.Count = 0 Then
            MsgBox("Please select an item to edit before trying to save changes")
        Else
            Dim x, selected_item
            For x = 0 To lstMessages.Items.Count - 1 Step 1
                If lstMessages.Items.Item(x).Selected Then
                    selected_item = x

                End If
            Next
            ' Only the message text and the colour pairs are written back; the ID box is not
            ' copied into the row.
            lstMessages.Items.Item(CInt(selected_item)).SubItems().Item(2).Text = txtMessage.Text
            ' The six-digit colour is split into three pairs in reverse column order, so "FF8000"
            ' stores "FF" in sub-item 6, "80" in 5 and "00" in 4, matching how the load and
            ' selection code join them.
            lstMessages.Items.Item(CInt(selected_item)).SubItems().Item(6).Text = Mid(txtColour.Text, 1, 2)
            lstMessages.Items.Item(CInt(selected_item)).SubItems().Item(5).Text = Mid(txtColour.Text, 3, 2)
            lstMessages.Items.Item(CInt(selected_item)).SubItems().Item(4).Text = Mid(txtColour.Text, 5, 2)
            lstMessages.Items.Item(CInt(selected_item)).ForeColor() = ColorTranslator.FromHtml("#" + txtColour.Text)
        End If
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Dim x As Integer
        ' -1 stands for no selection, so the scan below begins at row 0.
        Dim selected_item As Integer = -1
        For x = 0 To lstMessages.Items.Count - 1 Step 1
            If lstMessages.Items.Item(x).Selected Then
                selected_item = x
            End If
        Next
        lasttext = InputBox("Please enter the text you are looking for", "Search", lasttext)
        ' A cancelled or empty search would match every row.
        If lasttext = "" Then Exit Sub
        ' With the last row selected (selected_item = count - 1) there is nothing after it to
        ' search.
        If selected_item + 1 > count - 1 Then
            MsgBox("Reached end of Messages")
            Exit Sub
        End If
        ' The search starts at the row after the current selection (the first row when none is
        ' selected) and stops at the end without wrapping. InStr with CompareMethod.Text ignores case.
        For x = selected_item + 1 To count - 1 Step 1
            ' InStr returns the 1-based position of the match or 0, and a nonzero result counts as
            ' True.
            If InStr(lstMessages.Items.Item(x).SubItems().Item(2).Text, lasttext, CompareMethod.Text) Then
                ' Selecting the match raises SelectedIndexChanged, which loads that row into the
                ' editor.
                lstMessages.Items.Item(x).Selected() = True
                Exit For

            End If
        Next
        ' Exit For leaves x on the matching row; when nothing matches, the loop finishes with x =
        ' count, so this test tells the two cases apart.
        If x <= count - 1 Then
            lstMessages.Items.Item(x).EnsureVisible()
        End If

    End Sub

    ''' <summary>
    ''' Removes the two intermediate files that the load and export steps leave in the startup
    ''' folder, so they do not outlive the session.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cleanup after ourselves
        If File.Exists(Application.StartupPath & "\dis-dec-systemmsg-e.dat") Then
            File.Delete(Application.StartupPath & "\dis-dec-systemmsg-e.dat")
        End If
        If File.Exists(Application.StartupPath & "\dec-systemmsg-e.dat") Then
            File.Delete(Application.StartupPath & "\dec-systemmsg-e.dat")
        End If
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuLoadMessages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadMessages.Click
        Dim strline As String
        Dim x As Integer
        lstMessages.Items.Clear()
        Dim TxtReader As StreamReader
        Dim arr As Array
        Dim RGBA As String
        Dim tmpProcess As New Process
        ' The helpers run one after another, each waited on, because each step reads the file the
        ' previous one wrote, and the reader below needs the final text file to be complete.
        Dim p As ProcessStartInfo = New ProcessStartInfo(Application.StartupPath & "\l2encdec.exe", _
"-s systemmsg-e.dat")
        ' Decrypt data so we can deal with it
        tmpProcess.StartInfo = p
        tmpProcess.Start()
        tmpProcess.WaitForExit()
        'Disassemble File
        p = New ProcessStartInfo(Application.StartupPath & "\l2disasm.exe", _
"-d systemmsg-e.ddf dec-systemmsg-e.dat dis-dec-systemmsg-e.dat")
        tmpProcess.StartInfo = p
        tmpProcess.Start()
        tmpProcess.WaitForExit()
        'End of Disassemble
        Dim ArrstrLines(5000) As String
        count = 0
        ' The first line is a header, not a message; it goes into firstline and is not added to
        ' the list.
        TxtReader = File.OpenText("dis-dec-systemmsg-e.dat")
        strline = TxtReader.ReadLine
        firstline = strline
        Do While TxtReader.Peek <> -1
            strline = TxtReader.ReadLine
            ArrstrLines(count) = strline
            count = count + 1
        Loop
        TxtReader.Close()

        For x = 0 To count - 1 Step 1
            strline = ArrstrLines(x)
            ' Each line is split on tabs and needs at least 17 fields; field 0 becomes the row
            ' text and fields 1 to 16 become sub-items 1 to 16, so a sub-item index equals its
            ' field number.
            arr = strline.Split(CType(vbTab, Char))
            lstMessages.Items.Add(arr(0))
            lstMessages.Items.Item(x).SubItems.Add(arr(1))
            lstMessages.Items.Item(x).SubItems.Add(arr(2))
            lstMessages.Items.Item(x).SubItems.Add(arr(3))
            lstMessages.Items.Item(x).SubItems.Add(arr(4))
            lstMessages.Items.Item(x).SubItems.Add(arr(5))
            lstMessages.Items.Item(x).SubItems.Add(arr(6))
            lstMessages.Items.Item(x).SubItems.Add(arr(7))
            lstMessages.Items.Item(x).SubItems.Add(arr(8))
            lstMessages.Items.Item(x).SubItems.Add(arr(9))
            lstMessages.Items.Item(x).SubItems.Add(arr(10))
            lstMessages.Items.Item(x).SubItems.Add(arr(11))
            lstMessages.Items.Item(x).SubItems.Add(arr(12))
            lstMessages.Items.Item(x).SubItems.Add(arr(13))
            lstMessages.Items.Item(x).SubItems.Add(arr(14))
            lstMessages.Items.Item(x).SubItems.Add(arr(15))
            lstMessages.Items.Item(x).SubItems.Add(arr(16))
            ' A channel stored as a bare "0" is widened to "00" so the joined colour stays six
            ' digits; for example "0", "FF" and "0" become "00FF00" instead of "0FF0".
            If lstMessages.Items.Item(x).SubItems.Item(6).Text = "0" Then
                lstMessages.Items.Item(x).SubItems.Item(6).Text = "00"
            End If
            If lstMessages.Items.Item(x).SubItems.Item(5).Text = "0" Then
                lstMessages.Items.Item(x).SubItems.Item(5).Text = "00"
            End If
            If lstMessages.Items.Item(x).SubItems.Item(4).Text = "0" Then
                lstMessages.Items.Item(x).SubItems.Item(4).Text = "00"
            End If
            RGBA = lstMessages.Items.Item(x).SubItems.Item(6).Text + lstMessages.Items.Item(x).SubItems.Item(5).Text + lstMessages.Items.Item(x).SubItems.Item(4).Text
            lstMessages.Items.Item(x).ForeColor() = ColorTranslator.FromHtml("#" + RGBA)
        Next x
    End Sub

    ''' <summary>
    ''' Reads a template and applies its colours to rows by order, not by ID: the nth line
    ''' containing a quote updates row n, with x starting at 0.
    ''' </summary>
    Private Sub mnuOpenTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenTemplate.Click
        ' launch File open dialog
        Dim strline, strRGBA, strID As String
        Dim x As Integer
        Dim TxtReader As StreamReader
        Dim quote1, quote2, quote3, quote4 As Integer
        With OpenFileDialog1
            .Filter = "Lineage2 Utils Template (*.laucs)|*.laucs"
            .FilterIndex = 1
            .Title = "Pick a file to open..."
            .CheckFileExists = True
            .CheckPathExists = True
            .ValidateNames = True
            .DereferenceLinks = True

        End With
        ' Load file
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            TxtReader = File.OpenText(OpenFileDialog1.FileName)
            Do While TxtReader.Peek <> -1
                strline = TxtReader.ReadLine()
                If InStr(strline, Chr(34)) Then
                    ' The four quote positions bound two values; in <message ID="12"
                    ' Color="FF8000" /> the text between quotes 1 and 2 is "12" and the text
                    ' between quotes 3 and 4 is "FF8000".
                    quote1 = InStr(1, strline, Chr(34))
                    quote2 = InStr(quote1 + 1, strline, Chr(34))
                    quote3 = InStr(quote2 + 1, strline, Chr(34))
                    quote4 = InStr(quote3 + 1, strline, Chr(34))
                    strID = Mid(strline, quote1 + 1, quote2 - quote1 - 1)
                    strRGBA = Mid(strline, quote3 + 1, quote4 - quote3 - 1)
                    ' The colour is split as in cmdSave_Click, with the first pair going to
                    ' sub-item 6 and the last to sub-item 4.
                    lstMessages.Items.Item(x).SubItems.Item(6).Text = Mid(strRGBA, 1, 2)
                    lstMessages.Items.Item(x).SubItems.Item(5).Text = Mid(strRGBA, 3, 2)
                    lstMessages.Items.Item(x).SubItems.Item(4).Text = Mid(strRGBA, 5, 2)

                    lstMessages.Items.Item(x).ForeColor() = ColorTranslator.FromHtml("#" + strRGBA)
                    x = x + 1
                End If
            Loop
            TxtReader.Close()
        End If
    End Sub

    Private Sub mnuSaveMessages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveMessages.Click
        ' Fewer than 1000 rows is taken to mean nothing has been loaded, and the export is
        ' refused.
        If lstMessages.Items.Count < 1000 Then
            MsgBox("Please import the System messages before you try to export them")
            Exit Sub
        End If
        Dim TxtWriter As StreamWriter
        Dim x As Integer
        Dim tmpProcess As New Process
        ' Rebuilds the text file in the layout the load read: the saved header, then one line per
        ' row with the row text and sub-items 1 to 16 joined by tabs.
        TxtWriter = New StreamWriter("dis-dec-systemmsg-e.dat")
        TxtWriter.WriteLine(firstline)
        For x = 0 To lstMessages.Items.Count - 1
            TxtWriter.WriteLine(lstMessages.Items.Item(x).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(1).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(2).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(3).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(4).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(5).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(6).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(7).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(8).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(9).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(10).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(11).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(12).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(13).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(14).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(15).Text + Chr(9) + lstMessages.Items.Item(x).SubItems.Item(16).Text)
        Next
        TxtWriter.Close()
        ' Assembling and then encoding run in order, each waited on, because the second step reads
        ' the file the first writes; the final output goes to systemmsg-e.dat, the file the load
        ' started from.
        Dim p As ProcessStartInfo = New ProcessStartInfo(Application.StartupPath & "\l2asm.exe", _
"-d systemmsg-e.ddf dis-dec-systemmsg-e.dat dec-systemmsg-e.dat")
        tmpProcess.StartInfo = p
        tmpProcess.Start()
        tmpProcess.WaitForExit()
        p = New ProcessStartInfo(Application.StartupPath & "\l2encdec.exe", _
"-h 413 dec-systemmsg-e.dat systemmsg-e.dat")
        tmpProcess.StartInfo = p
        tmpProcess.Start()
        tmpProcess.WaitForExit()

        ' Cleanup after ourselves
        If File.Exists(Application.StartupPath & "\dis-dec-systemmsg-e.dat") Then
            File.Delete(Application.StartupPath & "\dis-dec-systemmsg-e.dat")
        End If
        If File.Exists(Application.StartupPath & "\dec-systemmsg-e.dat") Then
            File.Delete(Application.StartupPath & "\dec-systemmsg-e.dat")
        End If

    End Sub

    Private Sub mnuSaveTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveTemplate.Click
        ' Launch file save dialog
        With SaveFileDialog1
            .Filter = "Lineage2 Utils Template (*.laucs)|*.laucs"
            .FilterIndex = 1
            .Title = "Pick a file to save..."
        End With
        ' Save file
        Dim x As Integer
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim TxtWriter As StreamWriter
            TxtWriter = New StreamWriter(SaveFileDialog1.FileName())
            TxtWriter.WriteLine("<root>")
            For x = 0 To lstMessages.Items.Count - 1
                ' Each row becomes one message element whose ID is the row text and whose Color is
                ' the RRGGBB string from sub-items 6, 5 and 4; ID comes before Color, so
                ' mnuOpenTemplate_Click finds them as its first and second quoted values.
                TxtWriter.WriteLine("" + Chr(9) + "<message ID=" + Chr(34) + lstMessages.Items.Item(x).Text + Chr(34) + " Color=" + Chr(34) + lstMessages.Items.Item(x).SubItems.Item(6).Text + lstMessages.Items.Item(x).SubItems.Item(5).Text + lstMessages.Items.Item(x).SubItems.Item(4).Text + Chr(34) + " />")
            Next
            TxtWriter.WriteLine("</root>")
            TxtWriter.Close()
        Else
            ' Reached when the dialog is cancelled; no file is written.
            MsgBox("Please enter a valid filename")
        End If

    End Sub

End Class
