Imports System.Xml

Public Module MiuModule
	''' <summary>
	''' Holds the settings of one MIU bus module: three mask bytes, eight input configurations,
	''' four output flags, four used-output strings, notes and four editable output names, all
	''' written by save_xml and read back by load_xml.
	''' </summary>
	Public Structure MiuBus
		Public id As String
		Public name As String
		Public bus As String
		''' <summary>
		''' The three masks are written as decimal text and read back with CByte, so each stays
		''' in the range 0 to 255.
		''' </summary>
		Public in_mask As Byte
		Public out_mask As Byte
		Public used_out_mask As Byte
		Public gpi_1 As Types.gpiconf
		Public gpi_2 As Types.gpiconf
		Public gpi_3 As Types.gpiconf
		Public gpi_4 As Types.gpiconf
		Public gpi_5 As Types.gpiconf
		Public gpi_6 As Types.gpiconf
		Public gpi_7 As Types.gpiconf
		Public gpi_8 As Types.gpiconf
		Public out_1 As Boolean
		Public out_2 As Boolean
		Public out_3 As Boolean
		Public out_4 As Boolean
		''' <summary>
		''' These four strings are reached through GetUsedOut and SetUsedOut with a zero-based
		''' index, and save_xml does not write them.
		''' </summary>
		Public UsedOut1 As String
		Public UsedOut2 As String
		Public UsedOut3 As String
		Public UsedOut4 As String
		Public Oid As String
		Public Notes As String

		''' <summary>
		''' Slot of the module in its unit: the third field of bus, so "1:2:3" gives 3.
		''' </summary>
		Public ReadOnly Property MiuPos As Integer
			Get
				Return CInt(bus.Split(":")(2))
			End Get
		End Property

		' Nome personalizzato per le uscite (array di 4 stringhe)
		Private _OutputNames() As String

		''' <summary>
		''' The property hands out the array itself, so callers can change names without
		''' SetEditableOutputName; copies of a MiuBus share one array until
		''' InitializeOutputNames assigns a new one.
		''' </summary>
		Public Property OutputNames As String()
			Get
				Return _OutputNames
			End Get
			Set(ByVal value As String())
				_OutputNames = value
			End Set
		End Property

		' Metodo privato per inizializzare l'array dei nomi delle uscite
		Private Sub InitializeOutputNames()
			' Inizializzazione con nomi neutri
			If OutputNames Is Nothing OrElse OutputNames.Length <> 4 Then
				' An array that is missing or not exactly four long is replaced as a whole, so
				' any names it held are lost.
				OutputNames = New String() {"Output 1", "Output 2", "Output 3", "Output 4"}
			End If
		End Sub

		' Metodo per ottenere il nome di un'uscita specifica
		Public Function GetEditableOutputName(index As Integer) As String
			' The index is one-based, from 1 to 4; an out-of-range index logs a warning and
			' returns an empty string instead of throwing.
			Try
				InitializeOutputNames()

				If index < 1 OrElse index > 4 Then
					LoggerHelper.LogWarning($"[BPSECAUDIO-332] Invalid output index requested: {index}. Expected between 1 and 4.")
					Return String.Empty
				End If

				' A Nothing entry reads as an empty string and surrounding spaces are trimmed,
				' so "  Hall " comes back as "Hall".
				Dim result As String = If(OutputNames(index - 1), String.Empty).Trim()
				Return result
			Catch ex As Exception
				LoggerHelper.LogError($"[BPSECAUDIO-332] Error while getting editable output name: {ex.Message}")
				Return String.Empty
			End Try
		End Function


		' Metodo per impostare il nome di un'uscita specifica
		Public Sub SetEditableOutputName(index As Integer, value As String)
			Try
				InitializeOutputNames()

				' Validazione con fallback
				If (index < 1) OrElse (index > 4) Then
					LoggerHelper.LogWarning($"[BPSECAUDIO-332] Invalid output index: {index}. Expected between 1 and 4.")
					Exit Sub
				End If

				' Nothing is stored as an empty string so the Trim below cannot fail.
				If value Is Nothing Then value = String.Empty

				' Normalizzazione e salvataggio
				OutputNames(index - 1) = value.Trim()
				' The log shows the value before trimming, while the stored name is trimmed.
				LoggerHelper.LogActivity($"Output name updated successfully (Index={index}, Value='{value}')")
			Catch ex As Exception
				LoggerHelper.LogError($"[BPSECAUDIO-332] Error while setting editable output name: {ex.Message}")
			End Try
		End Sub

		' Salva il MIU in formato XML.
		Public Sub save_xml(ByRef writer As XmlTextWriter)
			' The bus address becomes the element name: bus "1:2:3" is written as element
			' BUS1_2_3, which load_xml turns back into the address.
			writer.WriteStartElement("BUS" + bus.Replace(":", "_"))

			writer.WriteStartElement("Type")
			writer.WriteString("MIU")
			writer.WriteEndElement()
			writer.WriteStartElement("Name")
			writer.WriteString(name)
			writer.WriteEndElement()
			writer.WriteStartElement("InMask")
			' The byte is converted to its decimal text, so a mask of 5 is saved as "5".
			writer.WriteString(in_mask)
			writer.WriteEndElement()
			writer.WriteStartElement("OutMask")
			writer.WriteString(out_mask)
			writer.WriteEndElement()
			writer.WriteStartElement("UsedOutMask")
			writer.WriteString(used_out_mask)
			writer.WriteEndElement()
			writer.WriteStartElement("Notes")
			' An empty Notes element is always written, so the element is present even when no
			' notes are set.
			If String.IsNullOrEmpty(Notes) Then
				writer.WriteString("")
			Else
				writer.WriteString(Notes)
			End If
			writer.WriteEndElement()

			' Each input writes its own contents through reportXML inside its IN1 to IN8
			' element.
			writer.WriteStartElement("IN1")
			gpi_1.reportXML(writer)
			writer.WriteEndElement()

			writer.WriteStartElement("IN2")
			gpi_2.reportXML(writer)
			writer.WriteEndElement()

			writer.WriteStartElement("IN3")
			gpi_3.reportXML(writer)
			writer.WriteEndElement()

			writer.WriteStartElement("IN4")
			gpi_4.reportXML(writer)
			writer.WriteEndElement()

			writer.WriteStartElement("IN5")
			gpi_5.reportXML(writer)
			writer.WriteEndElement()

			writer.WriteStartElement("IN6")
			gpi_6.reportXML(writer)
			writer.WriteEndElement()

			writer.WriteStartElement("IN7")
			gpi_7.reportXML(writer)
			writer.WriteEndElement()

			writer.WriteStartElement("IN8")
			gpi_8.reportXML(writer)
			writer.WriteEndElement()

			writer.WriteStartElement("OUT1")
			' Boolean.ToString gives "True" or "False", which load_xml compares against
			' "True".
			writer.WriteString(out_1.ToString())
			writer.WriteEndElement()
			writer.WriteStartElement("OUT2")
			writer.WriteString(out_2.ToString())
			writer.WriteEndElement()
			writer.WriteStartElement("OUT3")
			writer.WriteString(out_3.ToString())
			writer.WriteEndElement()
			writer.WriteStartElement("OUT4")
			writer.WriteString(out_4.ToString())
			writer.WriteEndElement()

			' === Salvataggio dei nomi personalizzati delle uscite ===
			InitializeOutputNames()
			' Exactly four OUTn_NAME children are always written, holding "Output n" for any
			' name never set.
			writer.WriteStartElement("OutputNames")
			For i As Integer = 1 To 4
				writer.WriteStartElement("OUT" & i & "_NAME")
				writer.WriteString(GetEditableOutputName(i))
				writer.WriteEndElement()
			Next
			writer.WriteEndElement() ' Fine OutputNames

			writer.WriteEndElement()
		End Sub

		' Carica il MIU da formato XML.
		Public Sub load_xml(ByRef N As XmlNode, Optional ByVal SlotBus As String = "")
			' Every input starts from the same initial state before loadXML reads its element.
			gpi_1.init_gpi(header.PackType.SOUND_PACKET, False)
			gpi_2.init_gpi(header.PackType.SOUND_PACKET, False)
			gpi_3.init_gpi(header.PackType.SOUND_PACKET, False)
			gpi_4.init_gpi(header.PackType.SOUND_PACKET, False)
			gpi_5.init_gpi(header.PackType.SOUND_PACKET, False)
			gpi_6.init_gpi(header.PackType.SOUND_PACKET, False)
			gpi_7.init_gpi(header.PackType.SOUND_PACKET, False)
			gpi_8.init_gpi(header.PackType.SOUND_PACKET, False)

			Dim tipo As String = N("Type").InnerText

			' Controllo del bus
			If String.IsNullOrEmpty(SlotBus) Then
				' Element BUS1_2_3 becomes "BUS1:2:3", and Substring(3) removes the "BUS"
				' prefix to give "1:2:3".
				bus = N.Name.Replace("_", ":").Substring(3)
			Else
				' A slot bus passed in by the caller overrides the address taken from the
				' element name.
				bus = SlotBus
			End If

			name = N("Name").InnerText

			If (name = "") Then
				' Bus "1:2:3" splits into 1, 2 and 3, and the third part is lowered by one to
				' give "1_2_2"; an address with fewer than three parts or a non-numeric third
				' part throws here.
				Dim v = bus.Replace(":", "_").Split("_")
				Dim intValue As Integer = CInt(v(2)) - 1
				Dim TEMPbus As String = v(0) + "_" + v(1) + "_" + (intValue).ToString

				' Carichiamo SISTEMA CONTESTO
				Dim sw = AppConfiguration.LoadSoftwareType()
				' When LoadSoftwareType returns 1 the default name is "Miu_1_2_2", otherwise
				' it is "I/O_1_2_2".
				If (sw = 1) Then
					name = "Miu_" + TEMPbus
				Else
					name = "I/O_" + TEMPbus
				End If
			End If

			' === Blocchi XML standard ===
			If N("InMask") IsNot Nothing Then in_mask = CByte(N("InMask").InnerText)
			' Missing mask elements leave the current field unchanged; text that is not a
			' number from 0 to 255 makes CByte throw.
			If N("OutMask") IsNot Nothing Then out_mask = CByte(N("OutMask").InnerText)
			If N("UsedOutMask") IsNot Nothing Then used_out_mask = CByte(N("UsedOutMask").InnerText)

			' Notes is optional, and a file without it clears any earlier notes.
			If N("Notes") IsNot Nothing Then
				Notes = N("Notes").InnerText
			Else
				Notes = ""
			End If

			gpi_1.loadXML(N("IN1"))
			gpi_2.loadXML(N("IN2"))
			gpi_3.loadXML(N("IN3"))
			gpi_4.loadXML(N("IN4"))
			gpi_5.loadXML(N("IN5"))
			gpi_6.loadXML(N("IN6"))
			gpi_7.loadXML(N("IN7"))
			gpi_8.loadXML(N("IN8"))

			' The OUT1 to OUT4 elements are required, since a missing one throws; any text
			' other than "True" gives False.
			out_1 = (N("OUT1").InnerText = "True")
			out_2 = (N("OUT2").InnerText = "True")
			out_3 = (N("OUT3").InnerText = "True")
			out_4 = (N("OUT4").InnerText = "True")

			' === Caricamento personalizzato dei nomi delle uscite ===
			InitializeOutputNames()
			' Names are optional: a missing group or entry keeps the "Output n" default, and
			' loaded names go through SetEditableOutputName, so they are trimmed.
			Dim outputNamesNode As XmlNode = N.SelectSingleNode("OutputNames")
			If outputNamesNode IsNot Nothing Then
				For i As Integer = 1 To 4
					Dim outNameNode As XmlNode = outputNamesNode.SelectSingleNode("OUT" & i & "_NAME")
					If outNameNode IsNot Nothing Then
						SetEditableOutputName(i, outNameNode.InnerText)
					End If
				Next
			End If

		End Sub

		' Restituisce il GPI all'indice specificato.
		''' <summary>
		''' Restituisce il gpi corrispondente all'indice specificato.
		''' </summary>
		Public Function Get_GPI(ByVal index As Integer)
			' The index here is zero-based, from 0 to 7, unlike Set_GPI; any other value makes
			' the List indexer throw ArgumentOutOfRangeException.
			Return (New List(Of Types.gpiconf) From {gpi_1, gpi_2, gpi_3, gpi_4, gpi_5, gpi_6, gpi_7, gpi_8})(index)
		End Function

		' Imposta il GPI all'indice specificato.
		''' <summary>
		''' Sostituisce il gpi corrispondente all'indice specificato.
		''' </summary>
		Public Sub Set_GPI(ByVal index As Integer, ByVal gpi As Types.gpiconf)
			' The index here is one-based, from 1 to 8; any other value only prints a console
			' message and changes nothing.
			If index >= 1 AndAlso index <= 8 Then
				' The inputs are eight separate fields, so the list is built, one slot is
				' replaced, and all eight fields are written back.
				Dim gpiList As New List(Of Types.gpiconf) From {gpi_1, gpi_2, gpi_3, gpi_4, gpi_5, gpi_6, gpi_7, gpi_8}
				gpiList(index - 1) = gpi
				gpi_1 = gpiList(0)
				gpi_2 = gpiList(1)
				gpi_3 = gpiList(2)
				gpi_4 = gpiList(3)
				gpi_5 = gpiList(4)
				gpi_6 = gpiList(5)
				gpi_7 = gpiList(6)
				gpi_8 = gpiList(7)
			Else
				Console.WriteLine("Invalid index for GPI. Index must be between 1 and 8.")
			End If
		End Sub


		''' <summary>
		''' The index is zero-based, from 0 to 3; any other value makes the List indexer throw
		''' ArgumentOutOfRangeException.
		''' </summary>
		Public Function GetUsedOut(ByVal index As Integer)
			Return (New List(Of String) From {UsedOut1, UsedOut2, UsedOut3, UsedOut4})(index)
		End Function

		Public Sub SetUsedOut(ByVal index As Integer, ByVal value As String)
			If value Is Nothing Then
				value = ""
			End If

			' The index is zero-based, and an index outside 0 to 3 is silently ignored.
			Select Case index
				Case 0 ' Aggiorna il valore di UsedOut1
					UsedOut1 = value
				Case 1 ' Aggiorna il valore di UsedOut2
					UsedOut2 = value
				Case 2 ' Aggiorna il valore di UsedOut3
					UsedOut3 = value
				Case 3 ' Aggiorna il valore di UsedOut4
					UsedOut4 = value
			End Select
		End Sub
	End Structure
End Module
