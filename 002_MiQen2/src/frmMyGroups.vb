''' <summary>
''' The groups of my devices: ListView1 holds one item per group, Text the name and Tag the key.
''' frmMojeNaprave.EditGroups rebuilds MyDevices.Groups from it after OK, so Cancel leaves the
''' groups as they were.
''' </summary>
Public Class frmMyGroups

    Private Sub frmMyGroups_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadResStrings(Me)
        ListView1.Items.Clear()
        For Each Gr In MyDevices.Groups
            ListView1.Items.Add(Gr.Value).Tag = Gr.Key
        Next
        txtName.Text = ""
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count > 0 Then txtName.Text = ListView1.SelectedItems(0).Text
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        If Not CheckName(txtName.Text, Nothing) Then Exit Sub
        ' A new group takes the first free key "G1", "G2", ...; "GNS" stays the devices without a
        ' group.
        Dim I As Integer = 1
        Do While ListView1.Items.Cast(Of ListViewItem).Any(Function(it) CStr(it.Tag) = "G" & I)
            I += 1
        Loop
        Dim Item As ListViewItem = ListView1.Items.Add(Trim(txtName.Text))
        Item.Tag = "G" & I
        Item.Selected = True
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        If Not CheckName(txtName.Text, ListView1.SelectedItems(0)) Then Exit Sub
        ListView1.SelectedItems(0).Text = Trim(txtName.Text)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim Key As String = ListView1.SelectedItems(0).Tag
        ' Only an empty group can go, so no device is left with a group that no longer exists.
        If MyDevices.Devices.Values.Any(Function(Dev) Dev.GroupKey = Key) Then
            MsgGroupContainsDecices()
            Exit Sub
        End If
        If MsgDeleteDroup() Then ListView1.SelectedItems(0).Remove()
    End Sub

    ''' <summary>
    ''' A name must be 1 to 40 characters and differ from the other groups' names. Item is the
    ''' group being renamed, Nothing for a new one.
    ''' </summary>
    Private Function CheckName(ByVal Name As String, ByVal Item As ListViewItem) As Boolean
        Name = Trim(Name)
        If Name = "" Then
            MsgStringEmpty()
            Return False
        End If
        If Name.Length > 40 Then
            MsgStringLen40()
            Return False
        End If
        For Each it As ListViewItem In ListView1.Items
            If it IsNot Item AndAlso UCase(it.Text) = UCase(Name) Then
                MsgGroupExists()
                Return False
            End If
        Next
        Return True
    End Function

End Class
