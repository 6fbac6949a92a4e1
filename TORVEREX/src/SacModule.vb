Imports System.Xml

Public Module SacModule
    Structure SacBusData
        Dim id As String
        Dim name As String
        Dim slotZac As String
        Dim autovol As Boolean

        Dim fakeBus As String 'SlotBus

        ''' <summary>
        ''' Writes one element whose name comes from fakeBus with ':' turned into '_', so "1:3"
        ''' gives BUS1_3. It holds the type, name, ZAC master, auto-volume flag and hardware id.
        ''' </summary>
        Public Sub save_xml(ByRef writer As XmlTextWriter)
            writer.WriteStartElement("BUS" + fakeBus.Replace(":", "_"))

            writer.WriteStartElement("Type")
            writer.WriteString("SAC")
            writer.WriteEndElement()

            writer.WriteStartElement("Name")
            writer.WriteString(name)
            writer.WriteEndElement()

            writer.WriteStartElement("ZACMaster")
            writer.WriteString(slotZac)
            writer.WriteEndElement()

            writer.WriteStartElement("AutoVol")
            writer.WriteString(CStr(autovol))
            writer.WriteEndElement()

            writer.WriteStartElement("HwID")
            writer.WriteString(id)
            writer.WriteEndElement()

            writer.WriteEndElement() 'Close the BUS element
        End Sub

        ''' <summary>
        ''' Reverses save_xml. Without SlotBus, the key comes back from the element name: BUS1_3
        ''' becomes "BUS1:3" and then "1:3", so any '_' in the key returns as ':'. HwID and Type are
        ''' not read, so id keeps its prior value.
        ''' </summary>
        Public Sub load_xml(ByVal N As XmlNode, Optional ByVal SlotBus As String = "")
            name = N("Name").InnerText
            slotZac = N("ZACMaster").InnerText
            If String.IsNullOrEmpty(SlotBus) Then
                fakeBus = N.Name.Replace("_", ":").Substring(3)
            Else
                fakeBus = SlotBus
            End If

            ' CStr(True) writes "True", so only that exact text restores True.
            autovol = N("AutoVol").InnerText = "True"
        End Sub
    End Structure

End Module
