Imports System.Text
Imports System.Xml


Public Module EcuModule


    Public Structure Ecu


        ''' <summary>
        ''' Bus address in the form "1:n:1"; load_xml and save_xml use its second part n as the unit
        ''' number in the "ECU_n" element name.
        ''' </summary>
        Public bus As String
        ''' <summary>
        ''' Maps an Integer slot number to the module object in it: ZacZone, SacBusData, MmlBus or
        ''' MiuBus. Every getter and list below reads this table.
        ''' </summary>
        Public slot As Hashtable
        ''' <summary>
        ''' Shown by get_description as the spare amplifier state. It is saved as "True"/"False" and
        ''' read back by comparing to "True".
        ''' </summary>
        Public hasBCK As Boolean
        Public ID As String
        Public xPOS As Integer
        Public yPOS As Integer
        Public name As String
        ''' <summary>
        ''' Set by load_xml to the plant id plus the bus without its first part, e.g. plant 5 and
        ''' bus "1:3:1" give "5:3:1".
        ''' </summary>
        Public Oid As String
        Public Notes As String

        ''' <summary>
        ''' Casts whatever is stored at the slot to MmlBus. An empty slot yields Nothing.
        ''' </summary>
        Public Function get_mml_slot(slotINT As Integer) As MmlModule.MmlBus
            Return slot.Item(slotINT)
        End Function

        ''' <summary>
        ''' Checks the slot to the right. Any slot whose right-hand number reaches 10 counts as
        ''' occupied, so callers never look past slot 9. bIsMML is written only when the right slot
        ''' is occupied and below 10; otherwise it keeps the caller's value.
        ''' </summary>
        Public Function RightSlotIsEmpty(SlotINT As Integer, ByRef bIsMML As Boolean) As Boolean
            Dim isEmpty As Boolean

            If SlotINT + 1 < 10 Then
                isEmpty = Not slot.ContainsKey(SlotINT + 1)
                If Not isEmpty Then
                    If TypeOf (slot.Item(SlotINT + 1)) Is MmlModule.MmlBus Then
                        bIsMML = True
                    Else
                        bIsMML = False
                    End If
                End If
            Else
                isEmpty = False
            End If

            Return isEmpty
        End Function

        Public Function get_mius() As List(Of MiuModule.MiuBus)
            Dim myMiuList As List(Of MiuModule.MiuBus)

            ' Filters slot values by runtime type. Order follows Hashtable enumeration, not slot
            ' number.
            myMiuList = slot.Values.OfType(Of MiuModule.MiuBus)().ToList()

            Return myMiuList
        End Function

        Public Function get_miu_slot(slotINT As Integer) As MiuModule.MiuBus 'possible crash
            Return slot.Item(slotINT)
        End Function

        ''' <summary>
        ''' Sac is ByRef because SacBusData is passed by value otherwise. When the right slot is
        ''' empty, only its name is cleared and its other fields keep the caller's values.
        ''' </summary>
        Public Sub GetNextSAC(ByRef Sac As SacModule.SacBusData, SlotINT As Integer)
            Dim bIsMML As Boolean = Nothing
            Dim isEmpty As Boolean = RightSlotIsEmpty(SlotINT, bIsMML)

            If isEmpty Then
                Sac.name = ""
            ElseIf TypeOf slot.Item(SlotINT + 1) Is SacModule.SacBusData And SlotINT < 8 Then
                Sac = slot.Item(SlotINT + 1)
            End If
        End Sub

        ''' <summary>
        ''' Same pattern as GetNextSAC: an empty right neighbour blanks Mml.name, an MmlBus
        ''' neighbour replaces Mml, and any other neighbour leaves it untouched.
        ''' </summary>
        Public Sub GetNextMML(ByRef Mml As MmlModule.MmlBus, SlotINT As Integer)
            Dim bIsMML As Boolean
            Dim isEmpty As Boolean = RightSlotIsEmpty(SlotINT, bIsMML)

            If isEmpty Then
                Mml.name = ""
            ElseIf bIsMML Then
                Mml = slot.Item(SlotINT + 1)
            End If
        End Sub

        Public Sub GetPrevZAC(ByRef zac As ZacModule.ZacZone, SlotINT As Integer)
            Dim prevINT As Integer = SlotINT - 1

            ' Hashtable returns Nothing for a missing key, and TypeOf Nothing is False, so a
            ' missing or non-zone left slot leaves zac unchanged.
            If TypeOf slot.Item(prevINT) Is ZacModule.ZacZone Then
                zac = slot.Item(prevINT)
            End If

        End Sub

        ''' <summary>
        ''' Builds an HTML fragment. With 3 zones and the spare enabled it gives "Zones:
        ''' 3&lt;BR&gt;Spare amplifier: Enabled&lt;BR&gt;".
        ''' </summary>
        Public Function get_description() As String
            Dim report As New StringBuilder

            report.AppendLine(String.Format("{0}: {1}", "Zones", slot.Values.OfType(Of ZacModule.ZacZone)().Count))

            If hasBCK Then
                report.AppendLine(String.Format("{0}: {1}", "Spare amplifier", "Enabled"))
            Else
                report.AppendLine(String.Format("{0}: {1}", "Spare amplifier", "Disabled"))
            End If

            ' AppendLine ends every line with a newline, so each line, the last one included, ends
            ' in <BR>.
            report.Replace(ControlChars.NewLine, "<BR>")

            Return report.ToString()
        End Function

        ''' <summary>
        ''' A structure can also be created without this constructor, in which case slot is Nothing
        ''' and every slot lookup fails. This constructor gives the unit its own empty table.
        ''' </summary>
        Public Sub New(_bus As String)
            ID = ""
            bus = _bus
            slot = New Hashtable()

        End Sub

        ''' <summary>
        ''' Expects an array of at least two items: index 0 is X, index 1 is Y.
        ''' </summary>
        Public WriteOnly Property position As Integer()
            Set(ecupos As Integer())
                xPOS = ecupos(0)
                yPOS = ecupos(1)
            End Set
        End Property

        Public ReadOnly Property zacs As List(Of ZacModule.ZacZone)
            Get
                Dim myZacList As List(Of ZacModule.ZacZone)

                myZacList = slot.Values.OfType(Of ZacModule.ZacZone)().ToList()

                Return myZacList
            End Get
        End Property

        ''' <summary>
        ''' Returns the MiuBus list itself, the same content as get_mius; the count is its Count.
        ''' </summary>
        Public ReadOnly Property miusCount As List(Of MiuModule.MiuBus)
            Get
                Dim myMIUs As List(Of MiuModule.MiuBus)

                myMIUs = slot.Values.OfType(Of MiuModule.MiuBus)().ToList()

                Return myMIUs
            End Get
        End Property

        Public ReadOnly Property sacs As List(Of SacModule.SacBusData)
            Get
                Dim myScdSrc As List(Of SacModule.SacBusData)

                myScdSrc = slot.Values.OfType(Of SacModule.SacBusData)().ToList()

                Return myScdSrc
            End Get
        End Property

        Public ReadOnly Property mmls As List(Of MmlModule.MmlBus)
            Get
                Dim myMMLs As List(Of MmlModule.MmlBus)

                myMMLs = slot.Values.OfType(Of MmlModule.MmlBus)().ToList()

                Return myMMLs
            End Get
        End Property

        ''' <summary>
        ''' Looks the zone up through the plant's slu object, not in this unit's slot table. slotINT
        ''' must be convertible by CInt.
        ''' </summary>
        Public Function get_zacObj(slotINT As String, impianto As plant.tPLANT) As ZacModule.ZacZone
            Return impianto.get_slu().get_zac(CInt(slotINT))
        End Function

        Public Function get_zac(slotINT As Integer) As ZacModule.ZacZone
            Return slot.Item(slotINT)
        End Function


        ''' <summary>
        ''' Call on a fresh unit: slot.Add throws if a slot number is already present, including a
        ''' duplicate slot element in the XML.
        ''' </summary>
        Public Sub load_xml(ByRef myOpECU As XmlNode, plantId As Integer, isAdded As Integer)
            Dim cnt As Integer = 0

            If isAdded <> 0 Then
                bus = ProjMan.myAudio.GetAvailableEcuBus(plantId)
            Else
                ' The node name is split on "_", so "ECU_3" gives bus "1:3:1".
                bus = "1:" + myOpECU.Name.Split("_"c)(1) + ":1"
            End If

            ' Substring(2) drops the first two characters, which assumes the first part of bus is
            ' one character.
            Oid = CStr(plantId) + ":" + bus.Substring(2, bus.Length - 2)

            ' Info must contain HasBCK, HwID, X_POS and Y_POS. A missing element throws, and CInt
            ' throws on non-numeric positions.
            hasBCK = myOpECU.Item("Info").Item("HasBCK").InnerText = "True"
            ID = myOpECU.Item("Info").Item("HwID").InnerText
            xPOS = CInt(myOpECU.Item("Info").Item("X_POS").InnerText)
            yPOS = CInt(myOpECU.Item("Info").Item("Y_POS").InnerText)

            If myOpECU.Item("Notes") IsNot Nothing Then Notes = myOpECU.Item("Notes").InnerText Else Notes = "" 'check for null Notes to avoid errors when importing Orchestrator file.

            ' When there is no name element, name keeps whatever value it already had.
            If myOpECU.Item("Info").Item("name") IsNot Nothing Then name = myOpECU.Item("Info").Item("name").InnerText 'check for name to avoid errors when importing Orchestrator file.
            For cnt = 0 To myOpECU.Item("Slots").ChildNodes.Count - 1
                Dim mySlotXml As System.Xml.XmlNode
                Dim mySlotId As String
                Dim myslot() As String = bus.Split(":"c)
                mySlotXml = myOpECU.Item("Slots").ChildNodes(cnt)
                Dim mySlots() As String = mySlotXml.Name.Split("_"c)
                ' Takes the unit part from bus and the slot number from the third "_"-separated
                ' part of the slot element name, e.g. bus "1:3:1" with slot part 4 gives "1:3:4".
                mySlotId = myslot(0) + ":" + myslot(1) + ":" + mySlots(2)
                Dim sType As String
                sType = mySlotXml.Item("Type").InnerText
                If sType = "ZAC" Then
                    Dim zac As New ZacModule.ZacZone
                    ' Substring from the first colon of bus keeps ":3:4", so the module gets key
                    ' "1:3:4" and Oid "5:3:4" for plant 5. The zone also receives the slot table,
                    ' which holds only the slots loaded so far.
                    zac.load_xml(mySlotXml, plantId, slot, "1".ToString + mySlotId.Substring(bus.IndexOf(":")))
                    zac.Oid = plantId.ToString + mySlotId.Substring(bus.IndexOf(":"))
                    ' The table key is the numeric slot, e.g. 4. Slot types other than the four
                    ' handled here are skipped.
                    slot.Add(CInt(mySlotId.Split(":"c)(2)), zac)
                ElseIf (sType = "SAC") Then
                    Dim sac As New SacModule.SacBusData
                    sac.load_xml(mySlotXml, "1".ToString + mySlotId.Substring(bus.IndexOf(":")))
                    slot.Add(CInt(mySlotId.Split(":"c)(2)), sac)
                ElseIf (sType = "MML") Then
                    Dim mml As New MmlModule.MmlBus
                    mml.load_xml(mySlotXml, "1".ToString + mySlotId.Substring(bus.IndexOf(":")))
                    mml.Oid = plantId.ToString + mySlotId.Substring(bus.IndexOf(":"))
                    slot.Add(CInt(mySlotId.Split(":"c)(2)), mml)

                ElseIf (sType = "MIU") Then
                    Dim miu As New MiuModule.MiuBus
                    miu.load_xml(mySlotXml, "1".ToString + mySlotId.Substring(bus.IndexOf(":")))
                    miu.Oid = plantId.ToString + mySlotId.Substring(bus.IndexOf(":"))
                    slot.Add(CInt(mySlotId.Split(":"c)(2)), miu)
                End If

            Next cnt
        End Sub

        ''' <summary>
        ''' Writes the same layout load_xml reads: ECU_n containing Info, Notes and Slots.
        ''' </summary>
        Public Sub save_xml(ByRef writer As Xml.XmlTextWriter)
            writer.WriteStartElement("ECU_" + bus.Split(":"c)(1))
            writer.WriteStartElement("Info")

            writer.WriteStartElement("HwID")
            writer.WriteString(ID)
            writer.WriteEndElement()
            writer.WriteStartElement("name")
            writer.WriteString(name)
            writer.WriteEndElement()

            writer.WriteStartElement("X_POS")
            writer.WriteString(xPOS.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Y_POS")
            writer.WriteString(yPOS.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("HasBCK")
            writer.WriteString(hasBCK.ToString)
            writer.WriteEndElement()
            writer.WriteEndElement()

            writer.WriteStartElement("Notes")
            ' Always writes a Notes element, even if empty, so a reload finds it.
            If String.IsNullOrEmpty(Notes) Then
                writer.WriteString("")
            Else
                writer.WriteString(Notes)
            End If

            writer.WriteEndElement()

            writer.WriteStartElement("Slots")
            ' Each module writes its own element. Slots come out in Hashtable order, and load_xml
            ' restores numbers from element names, not from order.
            For Each obj As Object In slot.Values
                If TypeOf obj Is ZacModule.ZacZone Then
                    Dim zac As ZacModule.ZacZone = obj
                    zac.save_xml(writer)

                ElseIf TypeOf obj Is SacModule.SacBusData Then
                    Dim sac As SacModule.SacBusData = obj
                    sac.save_xml(writer)

                ElseIf TypeOf obj Is MmlModule.MmlBus Then
                    Dim mml As MmlModule.MmlBus = obj
                    mml.save_xml(writer)
                ElseIf TypeOf obj Is MiuModule.MiuBus Then
                    Dim miu As MiuModule.MiuBus = obj
                    miu.save_xml(writer)

                End If
            Next
            ' Closes Slots, then the ECU_n element opened at the start.
            writer.WriteEndElement()
            writer.WriteEndElement()
        End Sub
    End Structure

End Module
