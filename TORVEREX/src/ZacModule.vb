Imports TORVEREX.Funzioni


Public Module ZacModule

    Public Structure ZacZone
        Dim id As String
        Dim name As String
        Dim Message1 As Types.MessageSettings
        Dim Message2 As Types.MessageSettings
        Dim ContactInput1 As Types.gpiconf
        Dim ContactInput2 As Types.gpiconf
        Dim bass As Integer
        Dim treb As Integer
        Dim mid As Integer
        Dim vol As Integer
        Dim music As Boolean
        Dim music_vol As SByte
        Dim bus As String
        Dim amp_ctrl As Boolean
        Dim line_ctrl As Boolean
        Dim auto_vol As Integer
        Dim sacMaster As List(Of String)
        Dim en_seconda_linea As Boolean
        Dim line2_ctrl As Boolean
        Dim aux1 As Boolean
        Dim aux2 As Boolean
        Dim MusicAuxL As Boolean
        Dim en_mml As Boolean
        Dim tipo_zac As String
        Dim abilita_box_mml As Boolean
        Dim Oid As String
        Dim MasterMessage1 As Types.MessageSettings
        Dim MasterMessage2 As Types.MessageSettings
        Dim MasterContactInput1 As Types.gpiconf
        Dim MasterContactInput2 As Types.gpiconf
        Dim Notes As String

        Public settings As ZacSettings
        Public Function get_settings() As ZacSettings
            Return settings
        End Function

        Public Sub setGPI0(gpi0 As Types.gpiconf)
            Me.ContactInput1 = gpi0
        End Sub

        Public Sub setGPI1(gpi1 As Types.gpiconf)
            Me.ContactInput2 = gpi1
        End Sub

        Public Sub set_settings(zacSet As ZacSettings)
            settings = zacSet
        End Sub

        ''' <summary>
        ''' Builds a short HTML summary of the zone: each setting is appended as "Label: value" on
        ''' its own line, then all line breaks become &lt;BR&gt;. A message's name is its file name
        ''' without folder or extension, so "C:\msgs\alarm.wav" shows as "alarm".
        ''' </summary>
        Public Function get_description(plantId As Integer) As String
            Dim retString As New Text.StringBuilder

            retString.AppendLine(String.Format("{0}: {1}", "Name", name))
            If amp_ctrl Then
                retString.AppendLine(String.Format("{0}: {1}", "Amplifier control", "Enabled"))
            Else
                retString.AppendLine(String.Format("{0}: {1}", "Amplifier control", "Disabled"))
            End If

            If line_ctrl Then
                retString.AppendLine(String.Format("{0}: {1}", "Line control", "Enabled"))
            Else
                retString.AppendLine(String.Format("{0}: {1}", "Line control", "Disabled"))
            End If

            If Message1.enable Then
                Dim msgName As String = IO.Path.GetFileNameWithoutExtension(Message1.msgfile)
                retString.AppendLine(String.Format("{0} 1: {1} - {2}", "Message", "Enabled", msgName))
            Else
                retString.AppendLine(String.Format("{0} 1: {1}", "Message", "Disabled"))
            End If

            If Message2.enable Then
                Dim msgName As String = IO.Path.GetFileNameWithoutExtension(Message2.msgfile)
                retString.AppendLine(String.Format("{0} 2: {1} - {2}", "Message", "Enabled", msgName))
            Else
                retString.AppendLine(String.Format("{0} 2: {1}", "Message", "Disabled"))
            End If

            ' Enabled contact inputs describe themselves through gpiconf.get_description, which
            ' receives the input number and plantId; disabled inputs get a fixed "Disabled" line.
            If ContactInput1.ENABLE = header.GPIEN.ENABLED Then
                retString.AppendLine(ContactInput1.get_description(1, plantId))
            Else
                retString.AppendLine(String.Format("{0} 1: {1}", "Contact input", "Disabled"))
            End If

            If ContactInput2.ENABLE = header.GPIEN.ENABLED Then
                retString.AppendLine(ContactInput2.get_description(2, plantId))
            Else
                retString.AppendLine(String.Format("{0} 2: {1}", "Contact input", "Disabled"))
            End If

            If music Then
                retString.AppendLine(String.Format("{0}: {1}", "Play music", "Enabled"))
            Else
                retString.AppendLine(String.Format("{0}: {1}", "Play music", "Disabled"))
            End If
            ' AppendLine ends every line with CRLF on Windows, so every line, the last included,
            ' ends in <BR>. The replacement runs after all appends, so breaks inside the
            ' contact-input text are converted as well.
            retString.Replace(vbCrLf, "<BR>")

            Return retString.ToString
        End Function

        ''' <summary>
        ''' Writes this zone alone as a complete XML file: a standalone declaration and a
        ''' BPAUDIOPROJ root wrapping the one element from save_xml, indented by two spaces and
        ''' encoded as ASCII. It builds the text in memory first and then writes the bytes to
        ''' filename.
        ''' </summary>
        Sub save_xml_file(ByVal filename As String)
            Dim memory As New IO.MemoryStream
            Dim oWriter As New Xml.XmlTextWriter(memory, System.Text.Encoding.ASCII)
            oWriter.WriteStartDocument(True)
            oWriter.Formatting = Xml.Formatting.Indented
            oWriter.Indentation = 2

            oWriter.WriteStartElement("BPAUDIOPROJ")
            save_xml(oWriter)


            oWriter.WriteEndElement()
            oWriter.WriteEndDocument()
            ' Closing flushes the writer into the memory stream; without it ToArray could return
            ' an incomplete document.
            oWriter.Close()
            IO.File.WriteAllBytes(filename, memory.ToArray)
            Dim text As String = System.Text.Encoding.ASCII.GetString(memory.ToArray)
        End Sub

        ''' <summary>
        ''' Writes the zone as one element named after its bus, with child elements in a fixed
        ''' order. load_xml reads the children by name, so any renamed element must be renamed in
        ''' both methods.
        ''' </summary>
        Sub save_xml(ByRef writer As Xml.XmlTextWriter)
            ' Element names can't contain ":", so a bus of "1:2:3" becomes the element BUS1_2_3.
            ' load_xml reverses this, so an underscore in the bus itself would come back as a
            ' colon.
            writer.WriteStartElement("BUS" + bus.Replace(":", "_"))
            writer.WriteStartElement("Type")
            writer.WriteString("ZAC")
            writer.WriteEndElement()
            writer.WriteStartElement("Subtype")
            writer.WriteString(tipo_zac)
            writer.WriteEndElement()
            writer.WriteStartElement("Name")
            writer.WriteString(name)
            writer.WriteEndElement()
            writer.WriteStartElement("Notes")
            ' A missing Notes value still produces an empty Notes element, so the saved file
            ' always has one.
            If String.IsNullOrEmpty(Notes) Then
                writer.WriteString("")
            Else
                writer.WriteString(Notes)
            End If
            writer.WriteEndElement()
            writer.WriteStartElement("Volume")
            writer.WriteString(vol.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Bass")
            writer.WriteString(bass.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Treble")
            writer.WriteString(treb.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Mid")
            writer.WriteString(mid.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("AmpControl")
            ' Boolean.ToString gives "True" or "False", and load_xml compares against exactly
            ' "True".
            writer.WriteString(amp_ctrl.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("LineControl")
            writer.WriteString(line_ctrl.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Line2Enabled")
            writer.WriteString(en_seconda_linea.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Line2Control")
            writer.WriteString(line2_ctrl.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("AutoVol")
            writer.WriteString(auto_vol.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("MMLEnabled")
            writer.WriteString(en_mml.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("Music")
            writer.WriteString(music.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("MusicAux1")
            writer.WriteString(aux1.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("MusicAux2")
            writer.WriteString(aux2.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("MusicAuxL")
            writer.WriteString(MusicAuxL.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("MusicVol")
            writer.WriteString(music_vol.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("SACSlave")
            ' sacMaster is stored as one comma-joined string, as in "A,B", and an absent list is
            ' stored as an empty element.
            writer.WriteString(writelist(sacMaster))
            writer.WriteEndElement()

            writer.WriteStartElement("GPI0")
            ContactInput1.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("GPI1")
            ContactInput2.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MSG0")
            Message1.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MSG1")
            Message2.reportXML(writer)
            writer.WriteEndElement()
            ' The master contact inputs and messages are always written, though load_xml reads
            ' them only when MGPI0 is present.
            writer.WriteStartElement("MGPI0")
            MasterContactInput1.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MGPI1")
            MasterContactInput2.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MMSG0")
            MasterMessage1.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("MMSG1")
            MasterMessage2.reportXML(writer)
            writer.WriteEndElement()
            writer.WriteStartElement("HwID")
            writer.WriteString(id)
            writer.WriteEndElement()
            writer.WriteStartElement("ZAC_SETTINGS")
            ' The line-supervision values are nested under ZAC_SETTINGS. If that element is
            ' missing on load, all of them are set to -1.
            settings.save_xml(writer)
            writer.WriteEndElement()
            writer.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Splits an element's text on commas into a list, so "A,B" gives A and B. Text with no
        ''' comma, even empty text, gives a one-item list.
        ''' </summary>
        Public Function getSACLIST(ByVal mySACSLAVE As Xml.XmlElement) As List(Of String)
            Dim myList As New List(Of String)
            If mySACSLAVE.InnerText.Contains(",") Then
                Dim v() As String = mySACSLAVE.InnerText.Split(CType(",", Char))
                For Each s As String In v
                    myList.Add(s)
                Next
            Else
                myList.Add(mySACSLAVE.InnerText)
            End If
            Return myList

        End Function

        ''' <summary>
        ''' Same splitting rule as getSACLIST: comma-separated text becomes its parts, and anything
        ''' else becomes a single item.
        ''' </summary>
        Public Function getMMLLIST(ByVal myMMLSLAVE As Xml.XmlElement) As List(Of String)
            Dim myList As New List(Of String)
            If myMMLSLAVE.InnerText.Contains(",") Then
                Dim v() As String = myMMLSLAVE.InnerText.Split(CType(",", Char))
                For Each s As String In v
                    myList.Add(s)
                Next
            Else
                myList.Add(myMMLSLAVE.InnerText)
            End If
            Return myList
        End Function


        ''' <summary>
        ''' Gives the zone a name when its stored name is empty. In zone-controller or WA software
        ''' it counts zones to form "Zone N"; in any other software it joins a type prefix to a name
        ''' built from the bus.
        ''' </summary>
        Public Sub HandleNameForCevZac(ByVal Slots As Hashtable, Optional ByVal zoneOid As String = Nothing, Optional ByVal plantId As Integer = Nothing)

            Dim part_bilanc As String()
            ' A bus of "1:2:3" splits into 1, 2 and 3, and the third part drops by one, giving
            ' "1_2_2". The bus needs at least three parts, with a numeric third one, or this step
            ' throws.
            part_bilanc = bus.Replace(":", "_").Split(CType("_", Char))
            Dim num As Integer = CInt(part_bilanc(2)) - 1
            Dim name As String = part_bilanc(0) & "_" & part_bilanc(1) & "_" & CInt(num)

            Dim plantNum As Integer = funzioni.ProjMan.get_plant_list.Count
            Dim starting_name As String
            ' The prefix depends on tipo_zac: V2 gives MZV2_ under zone-controller software and
            ' MZ_ otherwise, while A gives ZA_ and AB gives ZAB_. So type A on bus 1:2:3 is named
            ' ZA_1_2_2 outside the zone-controller and WA branch.
            If tipo_zac = "V2" Then
                If AppConfiguration.LoadSoftwareType = AppConfiguration.SOFTWARE.ZONE_CONTROLLER Then

                    starting_name = "MZV2_"

                Else
                    starting_name = "MZ_"
                End If
            ElseIf tipo_zac = "A" Then
                starting_name = "ZA_"
            ElseIf tipo_zac = "AB" Then
                starting_name = "ZAB_"
            End If

            ' In this branch a plantId of 0 (the default) skips naming entirely, so the zone keeps
            ' its empty name.
            If AppConfiguration.LoadSoftwareType() = AppConfiguration.SOFTWARE.ZONE_CONTROLLER OrElse AppConfiguration.LoadSoftwareType = AppConfiguration.SOFTWARE.WA Then
                'CONTAZAC DEVE PRENDERE SOLO GLI ZAC AL DI SOTTO DI UNA PIANTA,O MEGLIO DI UNA PIANO
                If plantId Then
                    Dim NumberZac As Integer = 0
                    ' The count starts from the updated zones recorded under the plant's name. If
                    ' there are none, the name becomes "Zone 0".
                    Dim updateZoneHashTabe = funzioni.ProjMan.UpdatedZones(funzioni.ProjMan.get_plant(plantId).GetName)
                    If updateZoneHashTabe IsNot Nothing Then
                        '' devo gestire diversamente linee supervisionate dalle non supervisionate
                        If CInt(part_bilanc(1)) = 1 Then
                            '' nel primo caso sono una linea supervisionata e devo contare tutte le zone
                            NumberZac = 1
                            ' When the bus's second part is 1, the number is one more than the
                            ' updated-zone count. For example, 3 entries give "Zone 4".
                            For Each objZac As Object In updateZoneHashTabe
                                NumberZac += 1
                            Next
                        Else
                            '' nel caso della linea non supervisionata devo prima contare gli zac del sensor box poi gestire i LEC
                            For Each objZac As Object In updateZoneHashTabe
                                NumberZac += 1
                            Next

                            ' Otherwise the zones being configured are added as well. With 3
                            ' updated entries and 2 ZacZone values in Slots, the number is 3 + (1
                            ' + 2) = 6, giving "Zone 6".
                            Dim currentPLANT = funzioni.ProjMan.get_plant(plantId)
                            'In tal caso contiamo anche quelle che stiamo configurando
                            Dim ZacsNumberOfcurrentPlant As Integer = 1
                            ' Only ZacZone values in Slots count; other slot contents are ignored.
                            For Each objZac As Object In Slots.Values
                                If TypeOf (objZac) Is ZacZone Then
                                    ZacsNumberOfcurrentPlant += 1
                                End If
                            Next
                            NumberZac = NumberZac + ZacsNumberOfcurrentPlant
                        End If
                    End If
                    Me.name = "Zone " & CStr(NumberZac)
                    Return
                End If
            Else
                Me.name = String.Format("{0}{1}", starting_name, name)
            End If
        End Sub

        ''' <summary>
        ''' Fills the zone from an element that save_xml wrote. Every element except Notes, the
        ''' master group and ZAC_SETTINGS must exist, because a missing one makes InnerText fail on
        ''' Nothing. A non-numeric number throws from CInt.
        ''' </summary>
        Public Sub load_xml(ByRef N As Xml.XmlNode,
                            ByVal plantId As Integer,
                            ByVal Slots As Hashtable,
                            Optional ByVal slotBus As String = "")
            Dim myBusType As String = N("Type").InnerText
            If String.IsNullOrEmpty(slotBus) Then
                ' Without slotBus, the bus comes from the element name: BUS1_2_3 becomes
                ' "BUS1:2:3", and dropping the first three characters leaves "1:2:3". A slotBus
                ' argument takes priority over the name.
                bus = N.Name.Replace("_", ":").Substring(3)
            Else
                bus = slotBus
            End If
            name = N("Name").InnerText
            amp_ctrl = (N("AmpControl").InnerText = "True")
            line_ctrl = (N("LineControl").InnerText = "True")
            music = (N("Music").InnerText = "True")
            If Not N("Notes") Is Nothing Then
                Notes = N("Notes").InnerText
            Else
                Notes = ""
            End If
            ContactInput1.loadXML(N("GPI0"))
            ContactInput2.loadXML(N("GPI1"))
            Message1.loadXML(N("MSG0"))
            Message2.loadXML(N("MSG1"))
            ' Files without MGPI0 leave the master inputs and messages at their current values.
            ' When MGPI0 is present, MGPI1, MMSG0 and MMSG1 are read too.
            If Not N("MGPI0") Is Nothing Then
                MasterContactInput1.loadXML(N("MGPI0"))
                MasterContactInput2.loadXML(N("MGPI1"))

                MasterMessage1.loadXML(N("MMSG0"))
                MasterMessage2.loadXML(N("MMSG1"))
            End If
            sacMaster = getSACLIST(N("SACSlave"))

            vol = CInt(N("Volume").InnerText)
            bass = CInt(N("Bass").InnerText)
            treb = CInt(N("Treble").InnerText)
            mid = CInt(N("Mid").InnerText)
            auto_vol = CInt(N("AutoVol").InnerText)
            ' music_vol is an SByte, so a stored value outside -128 to 127 fails on conversion.
            music_vol = CInt(N("MusicVol").InnerText)
            en_seconda_linea = (N("Line2Enabled").InnerText = "True")
            line2_ctrl = (N("Line2Control").InnerText = "True")
            en_mml = (N("MMLEnabled").InnerText = "True")

            aux1 = (N("MusicAux1").InnerText = "True")
            aux2 = (N("MusicAux2").InnerText = "True")
            MusicAuxL = (N("MusicAuxL").InnerText = "True")
            tipo_zac = N("Subtype").InnerText
            ' Naming runs only after bus and tipo_zac are loaded, because HandleNameForCevZac
            ' builds the name from both.
            If name = "" Then
                HandleNameForCevZac(Slots, slotBus, plantId)
            End If

            ' Any failure while reading ZAC_SETTINGS, including a missing element, sets all five
            ' supervision values to -1. This also overwrites any values already read before the
            ' failure.
            Try
                Dim opZac As Xml.XmlNode = N("ZAC_SETTINGS")
                settings.load_xml(opZac)
            Catch ex As Exception
                settings.set_line_test_window(-1)
                settings.set_line_fail_threshold(-1)
                settings.set_line_v(-1)
                settings.set_delta_load(-1)
                settings.set_delta_v(-1)
            End Try
        End Sub

        ''' <summary>
        ''' Joins the list with commas after an opening quote, then trims quotes and commas from
        ''' both ends. ["A","B"] gives "A,B" and an empty list gives "". A list holding one empty
        ''' string also gives "", which getSACLIST reads back as that same one-item list.
        ''' </summary>
        Public Function writelist(ByVal myList As List(Of String)) As String
            If myList Is Nothing Then
                writelist = ""
            Else
                Dim rep As String = """"
                For i As Integer = 0 To myList.Count - 1 Step 1
                    rep += myList(i) + ","
                Next
                rep = rep.Trim(CType("""", Char)).Trim(CType(",", Char))
                writelist = rep

            End If
        End Function

    End Structure
    ''' <summary>
    ''' Holds the line-supervision values for a zone. As a structure it is copied on assignment, so
    ''' a value from get_settings must be changed and then passed back through set_settings.
    ''' </summary>
    Public Structure ZacSettings
        Public line_test_window As Integer
        Public line_fail_threshold As Integer
        Public line_v As Integer
        Public delta_v As Integer
        Public delta_load As Integer

        ''' <summary>
        ''' Compares four of the five values; line_test_window is not compared, so settings that
        ''' differ only there count as equal.
        ''' </summary>
        Public Shared Function AreZacSettingsEqual(a As ZacSettings, b As ZacSettings) As Boolean
            If Not a.line_fail_threshold = b.line_fail_threshold Then
                Return False
            End If

            If Not a.line_v = b.line_v Then
                Return False
            End If

            If Not a.delta_v = b.delta_v Then
                Return False
            End If

            If Not a.delta_load = b.delta_load Then
                Return False
            End If

            Return True
        End Function

        Public Sub set_line_test_window(ByVal _adv As Integer)
            line_test_window = _adv

        End Sub
        Public Sub set_line_fail_threshold(ByVal _adi As Integer)
            line_fail_threshold = _adi
        End Sub


        Public Sub set_line_v(ByVal _linev As Integer)
            line_v = _linev
        End Sub

        Public Sub set_delta_v(ByVal _delv As Integer)
            delta_v = _delv
        End Sub
        Public Sub set_delta_load(ByVal _dell As Integer)
            delta_load = _dell
        End Sub
        Public Function get_line_test_window() As Integer
            Return line_test_window
        End Function
        Public Function get_line_fail_threshold() As Integer
            Return line_fail_threshold
        End Function


        Public Function get_line_v() As Integer
            Return line_v
        End Function
        Public Function get_delta_v() As Integer
            Return delta_v
        End Function
        Public Function get_delta_load() As Integer
            Return delta_load
        End Function

        ''' <summary>
        ''' Decided by line_test_window alone: 128 or more is true, while 127 and the -1 set after a
        ''' failed load are false.
        ''' </summary>
        Public Function IsMzv2() As Boolean
            Return line_test_window >= 128
        End Function
        ''' <summary>
        ''' Looks up a value by its XML element name. The Hashtable keys match case-sensitively, and
        ''' any other name returns -1, the same value a failed load leaves behind.
        ''' </summary>
        Function get_by_name(ByVal valueName As String) As Integer
            Dim retvaule As Integer
            Dim lookuptable As New Hashtable()
            lookuptable.Add("LINE_FAIL_THRESHOLD", line_fail_threshold)
            lookuptable.Add("LINE_TEST_WINDOW", line_test_window)
            lookuptable.Add("LINE_V", line_v)
            lookuptable.Add("DELTA_V", delta_v)
            lookuptable.Add("DELTA_LOAD", delta_load)

            If lookuptable.ContainsKey(valueName) Then
                retvaule = CInt(lookuptable(valueName))
            Else
                retvaule = -1
            End If
            Return retvaule
        End Function

        ''' <summary>
        ''' Reads each of the five values only if its element exists, so a missing element keeps the
        ''' previous value. A Nothing node throws, and ZacZone.load_xml catches that.
        ''' </summary>
        Sub load_xml(ByVal myOpZacSettings As Xml.XmlNode)
            If Not myOpZacSettings("LINE_TEST_WINDOW") Is Nothing Then
                line_test_window = CInt(myOpZacSettings("LINE_TEST_WINDOW").InnerText)
            End If
            If Not myOpZacSettings("LINE_FAIL_THRESHOLD") Is Nothing Then
                line_fail_threshold = CInt(myOpZacSettings("LINE_FAIL_THRESHOLD").InnerText)
            End If
            If Not myOpZacSettings("LINE_V") Is Nothing Then
                line_v = CInt(myOpZacSettings("LINE_V").InnerText)
            End If
            If Not myOpZacSettings("DELTA_V") Is Nothing Then
                delta_v = CInt(myOpZacSettings("DELTA_V").InnerText)
            End If

            If Not myOpZacSettings("DELTA_LOAD") Is Nothing Then
                delta_load = CInt(myOpZacSettings("DELTA_LOAD").InnerText)
            End If

        End Sub
        ''' <summary>
        ''' Always writes all five values, using the element names load_xml and get_by_name expect.
        ''' </summary>
        Sub save_xml(ByRef writer As Xml.XmlTextWriter)
            writer.WriteStartElement("LINE_TEST_WINDOW")
            writer.WriteString(line_test_window.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("LINE_FAIL_THRESHOLD")
            writer.WriteString(line_fail_threshold.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("LINE_V")
            writer.WriteString(line_v.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("DELTA_V")
            writer.WriteString(delta_v.ToString)
            writer.WriteEndElement()
            writer.WriteStartElement("DELTA_LOAD")
            writer.WriteString(delta_load.ToString)
            writer.WriteEndElement()
        End Sub

    End Structure

End Module
