''' <summary>
''' The board's $ settings, as GetSettings read them, and the change of one of them.
''' </summary>
Public Class FormSettings
    Inherits Form

    Private WithEvents lvwSettings As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
    Private ReadOnly txbValue As New TextBox With {.Dock = DockStyle.Fill}
    Private WithEvents btnSet As New Button With {.Text = "Set", .Dock = DockStyle.Right}

    Public Sub New()
        Text = txt_BoardSettings(LangIndex)
        ClientSize = New Size(260, 480)
        lvwSettings.Columns.Add("$", 60)
        lvwSettings.Columns.Add("Value", 170)
        Dim pnlEdit As New Panel With {.Dock = DockStyle.Bottom, .Height = 24}
        pnlEdit.Controls.AddRange({txbValue, btnSet})
        Controls.AddRange({lvwSettings, pnlEdit})
        AcceptButton = btnSet
    End Sub

    Private Sub FormSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        ShowSettings()
    End Sub

    Private Sub ShowSettings()
        lvwSettings.Items.Clear()
        ' Owner must be a FormMain, so the form has to be shown with that owner or this cast
        ' fails; Settings is sorted, so the rows come in setting-number order.
        For Each s As KeyValuePair(Of Integer, String) In CType(Owner, FormMain).grbl.Settings
            ' The number is kept in Tag so that btnSet can rebuild the command without parsing the
            ' "$" text.
            lvwSettings.Items.Add(New ListViewItem({"$" & s.Key, s.Value}) With {.Tag = s.Key})
        Next
    End Sub

    Private Sub lvwSettings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwSettings.SelectedIndexChanged
        ' When the selection is cleared, as Clear does, the count is zero and the text box keeps
        ' its value.
        If lvwSettings.SelectedItems.Count > 0 Then txbValue.Text = lvwSettings.SelectedItems(0).SubItems(1).Text
    End Sub

    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click
        If lvwSettings.SelectedItems.Count = 0 Then Return
        Dim grbl As GrblInterface = CType(Owner, FormMain).grbl
        Dim number As Integer = lvwSettings.SelectedItems(0).Tag
        ' The command goes out as "$number=value" and notifies the form; the board's answer to it
        ' is only counted, not checked here.
        grbl.AddLine("$" & number & "=" & txbValue.Text.Trim(), True)
        ' GetSettings waits up to three seconds for the board's "$$" listing, so the list then
        ' shows the value the board kept, not the typed one.
        grbl.GetSettings()
        ShowSettings()
        ' ShowSettings cleared the selection, so the same number is selected again and scrolled
        ' into view; if the board no longer lists it, nothing is selected.
        For Each item As ListViewItem In lvwSettings.Items
            If item.Tag = number Then item.Selected = True : item.EnsureVisible()
        Next
    End Sub

End Class
