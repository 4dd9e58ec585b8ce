''' <summary>
''' The translation editor: shows the entries (key and text) of the language file xmlFileName,
''' whose language xmlLanguage names, and Save writes the changed texts back to that file.
''' </summary>
Public Class NewXMLReader

    Private xmlDoc As New XmlDocument

    Private Sub NewXMLReader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = ResourcesManager.GetString("frmNewXMLReader.Text") & " - " & xmlLanguage
        KeyColumn.HeaderText = ResourcesManager.GetString("xmlKeyColumn.Text")
        TextColumn.HeaderText = ResourcesManager.GetString("xmlTextColumn.Text")
        Button1.Text = ResourcesManager.GetString("btnXMLSave.Text")
        Button2.Text = ResourcesManager.GetString("btnCancel1.Text")

        xmlDoc.LoadXml(IO.File.ReadAllText(xmlFileName))
        For Each entry As XmlNode In xmlDoc.SelectNodes("/root/data")
            DataGridView1.Rows.Add(entry.Attributes("name").Value, entry.SelectSingleNode("value").InnerText)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim entries As XmlNodeList = xmlDoc.SelectNodes("/root/data")
        For i As Integer = 0 To entries.Count - 1
            entries(i).SelectSingleNode("value").InnerText = CStr(DataGridView1.Rows(i).Cells(1).Value)
        Next
        xmlDoc.Save(xmlFileName)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
