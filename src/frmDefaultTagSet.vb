''' <summary>
''' System settings: shows DefSet.xml (Utility.DefaultSettings) one tag a row, with the production
''' and the test value editable, and the environment the terminal works in. Save writes the file
''' back and reloads the settings.
''' </summary>
Public Class frmDefaultTagSet

    Private DefDet As Utility.DefaultSettings

    Private Sub frmDefaultTagSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DefDet = New Utility.DefaultSettings
        DefDet.ReadSettings()
        cbEnvironment.SelectedIndex = ServerType
        dgvDefSet.Rows.Clear()
        For Each TempItem As Utility.Def_Setting In DefDet.DefDet
            dgvDefSet.Rows.Add(TempItem.ParameterTag, TempItem.Category, TempItem.Parameter_Name, TempItem.DefVal_ProdServer, TempItem.DefVal_TestServer)
        Next
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim i As Integer

        dgvDefSet.EndEdit()
        For i = 0 To DefDet.DefDet.Count - 1
            CType(DefDet.DefDet(i), Utility.Def_Setting).DefVal_ProdServer = CStr(dgvDefSet.Rows(i).Cells(3).Value).Trim
            CType(DefDet.DefDet(i), Utility.Def_Setting).DefVal_TestServer = CStr(dgvDefSet.Rows(i).Cells(4).Value).Trim
        Next
        ' WriteSettings stamps ServerType as the Environment attribute.
        ServerType = cbEnvironment.SelectedIndex
        DefDet.WriteSettings()
        Utility.ReadDefTagSetXMLFile()
        MsgBox("Settings saved.", MsgBoxStyle.Information)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
