' Stores a project's descriptive data in tINFO and moves it to and from XML. save_xml writes each
' field as a child element of the writer's current element, and load_xml reads the same children
' back from a node, with most client fields optional. ProjectType names the kinds of project, and
' several of its names are aliases that share one value. Reset gives the client fields a single
' space rather than an empty string.
Imports System.Xml

Public Module ProjectInfoModule

    ''' <summary>
    ''' Members without explicit values number from 0, so EV1000 is 0, CEV 1, APL 3 and WALLY2 17,
    ''' and the four aliases below take the value of EV1000 or CEV.
    ''' </summary>
    Public Enum ProjectType

        EV1000
        CEV
        IMPIANTO
        APL
        PLANT
        CONFIGURATION
        DAC
        PAC
        Desktop
        DigitalInput
        DigitalOutput
        MCS_LDA_BL_SX
        MCS_LDA_LP
        UX1AND2
        UniPLC
        Meta2
        ComeliTracking
        WALLY2
        ' 0 also means "the project's own type" to UsbHelper.InitUsb; CEV is offered as VAS1000.
        BLUEPRINT = EV1000
        PT_INDIVIDUAL = EV1000
        Project = CEV
        project2 = CEV

    End Enum

    Public Structure tINFO


        Dim projname As String
        Dim projdate As Date
        Dim projauth As String
        Dim projnum As String
        Dim clientinfo As String
        Dim clientSystem As String
        Dim clientUser As String
        Dim clientSoftware As String
        Dim Password As String
        Dim strictEN54 As Boolean
        Dim clientdata As String
        Dim IsMaster As Boolean

        Dim projectType As ProjectType
        Dim clientPlant As String
        Dim Notes As String
        Dim FirmwareVersion As String
        ''' <summary>
        ''' The date, author, number, password and master flag keep their current values.
        ''' </summary>
        Public Sub Reset()

            clientinfo = " "
            clientSystem = " "
            clientUser = " "
            clientSoftware = " "
            projname = ""
            strictEN54 = False
            clientdata = " "
            clientPlant = " "

            projectType = ProjectType.EV1000
            Notes = ""
            FirmwareVersion = ""
        End Sub
        Public Sub save_xml(ByRef writer As XmlTextWriter, Optional isRack As Boolean = False)

            writer.WriteStartElement("PWD")
            writer.WriteString(Password)
            writer.WriteEndElement()

            writer.WriteStartElement("Name")
            writer.WriteString(projname)
            writer.WriteEndElement()

            writer.WriteStartElement("Date")
            ' The date is written in the current culture's default format, including the time, and
            ' load_xml keeps only the text before the first space.
            writer.WriteString(projdate.ToString)
            writer.WriteEndElement()

            writer.WriteStartElement("Author")
            writer.WriteString(projauth)
            writer.WriteEndElement()

            writer.WriteStartElement("ProjNum")
            writer.WriteString(projnum)
            writer.WriteEndElement()

            writer.WriteStartElement("Master")
            ' The Boolean becomes "True" or "False", and load_xml turns that back through VB's
            ' string-to-Boolean conversion.
            writer.WriteString(IsMaster)
            writer.WriteEndElement()

            ' Line breaks become "|" so the text fits in one element. When the text is Nothing, a
            ' rack save writes eight pipes, which split into nine empty parts, and any other save
            ' writes no Client element.
            If clientinfo IsNot Nothing Then
                writer.WriteStartElement("Client")
                writer.WriteString(clientinfo.Replace(vbCrLf, "|"))
                writer.WriteEndElement()
            Else
                If clientinfo Is Nothing Then
                    If isRack = True Then
                        writer.WriteStartElement("Client")
                        writer.WriteString("||||||||")
                        writer.WriteEndElement()
                    End If
                End If
            End If

            writer.WriteStartElement("ClientData")
            writer.WriteString(clientdata)
            writer.WriteEndElement()

            writer.WriteStartElement("ClientPlant")
            writer.WriteString(clientPlant)
            writer.WriteEndElement()

            writer.WriteStartElement("ClientUser")
            writer.WriteString(clientUser)
            writer.WriteEndElement()

            writer.WriteStartElement("ClientSystem")
            writer.WriteString(clientSystem)
            writer.WriteEndElement()

            writer.WriteStartElement("ClientSoftware")
            writer.WriteString(clientSoftware)
            writer.WriteEndElement()


            writer.WriteStartElement("EN54")
            writer.WriteString(strictEN54.ToString.ToLower)
            writer.WriteEndElement()


            writer.WriteStartElement("ProjectType")
            ' Enum.ToString does not promise which name it returns for a value shared by aliases.
            ' The two aliased values are therefore written by their main names, so an EV1000
            ' project is written as "EV1000" and not "BLUEPRINT".
            writer.WriteString(If(projectType = ProjectType.CEV, NameOf(ProjectType.CEV), If(projectType = ProjectType.EV1000, NameOf(ProjectType.EV1000), projectType.ToString)))
            writer.WriteEndElement()


            writer.WriteStartElement("FirmwareVersion")
            If FirmwareVersion IsNot Nothing Then writer.WriteString(FirmwareVersion.ToString) Else writer.WriteString("")
            writer.WriteEndElement()

            writer.WriteStartElement("Notes")
            If String.IsNullOrEmpty(Notes) Then
                writer.WriteString("")
            Else
                writer.WriteString(Notes)
            End If
            writer.WriteEndElement()


        End Sub

        ''' <summary>
        ''' The enum name is read case-insensitively, so "cev" and "project" both give CEV, and
        ''' numeric text is accepted, so "3" gives APL. A missing node, empty text or an unknown
        ''' name falls back to EV1000.
        ''' </summary>
        Function ConvertXmlNodeToProjectType(node As XmlNode) As ProjectType
            Try

                If node IsNot Nothing AndAlso Not String.IsNullOrEmpty(node.InnerText) Then
                    Dim parsedEnum As ProjectType
                    If [Enum].TryParse(node.InnerText, True, parsedEnum) Then
                        Return parsedEnum
                    Else

                        Return ProjectType.EV1000
                    End If
                Else

                    Return ProjectType.EV1000
                End If

            Catch ex As Exception


                Return ProjectType.EV1000
            End Try
        End Function


        ''' <summary>
        ''' Surrounding spaces are trimmed and case is ignored, and "1" and "0" are also accepted. "
        ''' TRUE " gives True, while "yes" or a missing node gives False.
        ''' </summary>
        Function ConvertXmlNodeToBoolean(node As XmlNode) As Boolean
            If node IsNot Nothing Then
                Dim valueStr As String = node.InnerText.Trim().ToLower()

                Dim parsedBool As Boolean
                If Boolean.TryParse(valueStr, parsedBool) Then
                    Return parsedBool
                ElseIf valueStr = "1" Then
                    Return True
                ElseIf valueStr = "0" Then
                    Return False
                End If
            End If


            Return False
        End Function

        Public Sub load_xml(ByVal myINFO As XmlNode)
            Try

                ' Name, Date, Author and PWD must exist. A missing one throws, the Catch logs the
                ' error and shows it, and fields read before the failure keep their new values.
                Me.projname = myINFO("Name").InnerText
                Dim dateString As String = myINFO("Date").InnerText.Split(" "c)(0)
                dateString = dateString.Trim()

                ' Current-culture parsing is tried first, then these patterns with the invariant
                ' culture. If both fail, projdate ends as Date.MinValue, because each TryParse
                ' sets its output to the default when it fails.
                Dim formats() As String = {"M/d/yyyy", "MM/dd/yyyy", "d/M/yyyy", "dd/MM/yyyy"}

                If Not Date.TryParse(dateString, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, Me.projdate) AndAlso Not Date.TryParseExact(dateString, formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Me.projdate) Then
                    Console.WriteLine("Date invalide ou non reconnue : " & dateString)
                End If

                Me.projauth = myINFO("Author").InnerText
                If myINFO("Master") IsNot Nothing Then
                    ' Text that is neither a Boolean word nor a number makes the conversion throw,
                    ' which lands in the Catch.
                    Me.IsMaster = myINFO("Master").InnerText
                End If
                If myINFO("ProjNum") IsNot Nothing Then
                    Me.projnum = myINFO("ProjNum").InnerText
                End If
                If myINFO("Client") IsNot Nothing Then
                    ' Client text "A|B|C" gives clientSystem A, clientUser B, clientSoftware C and
                    ' clientPlant " ", since missing parts become a single space.
                    Me.clientinfo = myINFO("Client").InnerText.Replace("|", vbCrLf)

                    Dim clientParts() As String = Split(myINFO("Client").InnerText, "|")

                    If clientParts.Length > 0 Then Me.clientSystem = clientParts(0) Else Me.clientSystem = " "
                    If clientParts.Length > 1 Then Me.clientUser = clientParts(1) Else Me.clientUser = " "
                    If clientParts.Length > 2 Then Me.clientSoftware = clientParts(2) Else Me.clientSoftware = " "
                    If clientParts.Length > 3 Then Me.clientPlant = clientParts(3) Else Me.clientPlant = " "
                End If
                Me.Password = myINFO("PWD").InnerText
                ' These elements are read after the Client split, so when present they override
                ' the values taken from its parts.
                If myINFO("ClientData") IsNot Nothing Then Me.clientdata = myINFO("ClientData").InnerText
                If myINFO("ClientPlant") IsNot Nothing Then Me.clientPlant = myINFO("ClientPlant").InnerText
                If myINFO("ClientUser") IsNot Nothing Then Me.clientUser = myINFO("ClientUser").InnerText
                If myINFO("ClientSystem") IsNot Nothing Then Me.clientSystem = myINFO("ClientSystem").InnerText
                If myINFO("ClientSoftware") IsNot Nothing Then Me.clientSoftware = myINFO("ClientSoftware").InnerText
                If myINFO("EN54") IsNot Nothing Then Me.strictEN54 = False
                Me.projectType = ConvertXmlNodeToProjectType(myINFO("ProjectType"))

                ' A missing FirmwareVersion element, or a missing or empty Notes element, sets the
                ' field to "" instead of keeping the earlier value.
                If myINFO("FirmwareVersion") IsNot Nothing Then

                    Me.FirmwareVersion = myINFO("FirmwareVersion").InnerText
                Else
                    Me.FirmwareVersion = ""
                End If
                Dim notesNode = myINFO.SelectSingleNode("Notes")

                If notesNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(notesNode.InnerText) Then
                    Me.Notes = notesNode.InnerText
                Else

                    Me.Notes = ""
                End If
            Catch ex As Exception
                LoggerHelper.LogError("Error loading XML data: " & ex.Message)
                FlyoutMessageHelper.Show("Error", "An error occurred while loading XML data: " & ex.Message, FlyoutMessageHelper.FlyoutMessageType.OK)
            End Try

        End Sub

    End Structure

End Module
