Imports System.IO
Imports System.Xml
Imports Infragistics.Win.UltraWinTabControl

''' <summary>
''' Keeps the gauges or charts of one tab of the main window from one session to the next:
''' StoreLayout saves each of them as a template, with its place on the tab, in the tab's folder
''' under Layouts; a new TabView puts the saved ones back on the tab.
''' </summary>
Friend Class TabView

    Private Const LayoutFileName As String = "Layout.xml"

    Private ReadOnly mTab As UltraTab
    Private ReadOnly mFolder As String

    Friend Sub New(ByVal _Tab As UltraTab)
        mTab = _Tab
        mFolder = AppUtilities.GetDataPath(Path.Combine("Layouts", _Tab.Key), "")
        RestoreLayout()
    End Sub

    Private Sub RestoreLayout()
        If Not File.Exists(Path.Combine(mFolder, LayoutFileName)) Then Return
        Using reader As XmlReader = XmlReader.Create(Path.Combine(mFolder, LayoutFileName))
            While reader.ReadToFollowing("Item")
                Dim template As String = Path.Combine(mFolder, reader.GetAttribute("File"))
                Dim item As ChartGaugeEnabledBase
                If New ChartGaugeEnabledBase.TemplateInfo(template).ItemType = AppUtilities.ChartControlName Then
                    item = New ucChart
                Else
                    item = New ucGauge
                End If
                item.LoadTemplate(template)
                item.Location = New Point(CInt(reader.GetAttribute("X")), CInt(reader.GetAttribute("Y")))
                mTab.TabPage.Controls.Add(item)
            End While
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the saved layout with the gauges or charts now on the tab.
    ''' </summary>
    Friend Sub StoreLayout()
        For Each oldTemplate As String In Directory.GetFiles(mFolder, "*" & AppUtilities.DmtFileExtension)
            File.Delete(oldTemplate)
        Next
        Using writer As XmlWriter = XmlWriter.Create(Path.Combine(mFolder, LayoutFileName), New XmlWriterSettings With {.Indent = True})
            writer.WriteStartElement("Layout")
            Dim index As Integer = 0
            For Each item As Control In mTab.TabPage.Controls
                If TypeOf item Is ChartGaugeEnabledBase Then
                    index += 1
                    DirectCast(item, ChartGaugeEnabledBase).SaveTemplate(Path.Combine(mFolder, index & AppUtilities.DmtFileExtension))
                    writer.WriteStartElement("Item")
                    writer.WriteAttributeString("File", index & AppUtilities.DmtFileExtension)
                    writer.WriteAttributeString("X", CStr(item.Left))
                    writer.WriteAttributeString("Y", CStr(item.Top))
                    writer.WriteEndElement()
                End If
            Next
            writer.WriteEndElement()
        End Using
    End Sub

End Class
