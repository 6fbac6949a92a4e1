Imports System.Text
Imports System.Xml

Public Module MmlModule
	''' <summary>
	''' Holds the settings of one MML amplifier module: its name, the ZAC master slot, the bus
	''' address, volume and equaliser levels, two switches and notes.
	''' </summary>
	Public Structure MmlBus
		Public name As String
		Public slotZac As String
		Public fakeBus As String
		Public eq_bass As Integer
		Public eq_treb As Integer
		Public eq_mid As Integer
		Public eq_vol As Integer
		Public out_vol As Integer
		Public integrita_ctrl As Boolean
		Public en_mvl As Boolean
		Public Oid As String
		Public Notes As String

		' Salva i dati in formato XML.
		Public Sub save_xml(ByRef writer As XmlTextWriter)
			' The element is named from fakeBus, so "1:2:3" gives BUS1_2_3, in the same way as
			' MiuBus.
			writer.WriteStartElement("BUS" + fakeBus.Replace(":", "_"))

			writer.WriteStartElement("Type")
			writer.WriteString("MML")
			writer.WriteEndElement()

			writer.WriteStartElement("Name")
			writer.WriteString(name)
			writer.WriteEndElement()

			writer.WriteStartElement("ZACMaster")
			writer.WriteString(slotZac)
			writer.WriteEndElement()

			writer.WriteStartElement("VolumeUscita")
			' The integer levels are saved as decimal text and read back with CInt.
			writer.WriteString(Me.out_vol.ToString())
			writer.WriteEndElement()

			writer.WriteStartElement("EqVolume")
			writer.WriteString(Me.eq_vol.ToString())
			writer.WriteEndElement()

			writer.WriteStartElement("EqBass")
			writer.WriteString(Me.eq_bass.ToString())
			writer.WriteEndElement()

			writer.WriteStartElement("EqTreble")
			writer.WriteString(Me.eq_treb.ToString())
			writer.WriteEndElement()

			writer.WriteStartElement("EqMid")
			writer.WriteString(Me.eq_mid.ToString())
			writer.WriteEndElement()

			writer.WriteStartElement("ControlloIntegrita")
			' Switches are saved as "True" or "False" and matched against "True" when loaded.
			writer.WriteString(Me.integrita_ctrl.ToString())
			writer.WriteEndElement()

			writer.WriteStartElement("Mvl")
			writer.WriteString(Me.en_mvl.ToString())
			writer.WriteEndElement()

			writer.WriteStartElement("Notes")
			If String.IsNullOrEmpty(Notes) Then
				writer.WriteString("")
			Else
				writer.WriteString(Notes)
			End If
			writer.WriteEndElement()

			writer.WriteEndElement()

		End Sub

		' Carica MML da formato XML.
		Public Sub load_xml(ByVal N As XmlNode, Optional ByVal SlotBus As String = "")
			' Name and ZACMaster are required, since a missing element throws here.
			Me.name = N("Name").InnerText
			Me.slotZac = N("ZACMaster").InnerText
			' fakeBus must be set before the default name below, because that name is built
			' from it.
			If String.IsNullOrEmpty(SlotBus) Then
				Me.fakeBus = N.Name.Replace("_", ":").Substring(3)
			Else
				Me.fakeBus = SlotBus
			End If

			If (Me.name = "") Then
				' Bus "1:2:3" with an empty name gives "MCM_1_2_2", because the third part is
				' lowered by one.
				Dim v = Me.fakeBus.Replace(":", "_").Split("_")
				Dim intValue As Integer = CInt(v(2)) - 1
				Dim TEMPbus As String = v(0) + "_" + v(1) + "_" + (intValue).ToString
				Me.name = "MCM_" + TEMPbus
			End If

			' All five level elements are required, and text that CInt cannot convert throws.
			Me.out_vol = CInt(N("VolumeUscita").InnerText)
			Me.eq_vol = CInt(N("EqVolume").InnerText)
			Me.eq_bass = CInt(N("EqBass").InnerText)
			Me.eq_treb = CInt(N("EqTreble").InnerText)
			Me.eq_mid = CInt(N("EqMid").InnerText)
			' Any text other than "True" gives False.
			Me.integrita_ctrl = (N("ControlloIntegrita").InnerText = "True")
			Me.en_mvl = (N("Mvl").InnerText = "True")
			If N("Notes") IsNot Nothing Then
				Me.Notes = N("Notes").InnerText
			Else
				Me.Notes = ""
			End If
		End Sub

		Function get_description() As String
			Dim ret As New StringBuilder()

			ret.AppendLine($"{ "Name"}: {Me.name}")

			' The integrity line appears only when CRM-VA is enabled.
			If Me.en_mvl Then
				ret.AppendLine($"{ "CRM-VA"}: { "Enabled"}")
				If (Me.integrita_ctrl) Then
					ret.AppendLine($"{ "Integrity Check"}: { "Enabled"}")
				Else
					ret.AppendLine($"{ "Integrity Check"}: { "Disabled"}")
				End If
			Else
				ret.AppendLine($"{ "CRM-VA"}: { "Disabled"}")
			End If
			' Line breaks become <BR>, so a module with CRM-VA off gives "Name: X<BR>CRM-VA:
			' Disabled<BR>".
			ret.Replace(ControlChars.NewLine, "<BR>")
			Return ret.ToString()
		End Function
	End Structure
End Module
