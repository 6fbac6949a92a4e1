Imports TORVEREX
Imports TORVEREX.slu
Imports TORVEREX.Types
Imports TORVEREX.zac
Imports DevExpress.Utils.Printing.Native
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' Builds the phonebook print preview from the project's directory entries. Entries whose
''' destination holds a hyphen are split into rack-assigned zones and groups, and each list is
''' sorted and bound to a hidden grid. The grids, their section titles and a spacer are then chained
''' into one composite document under a "Phonebook" header.
''' </summary>
Public Class PrinPhonebooktHelper

    ''' <summary>
    ''' Returns early with an information alert when there are no entries, so no form, grid or
    ''' printing system is ever created for an empty phonebook.
    ''' </summary>
    Public Shared Sub PrintPhonebook()
        Dim items As List(Of Selection.tDABENTRY) = ProjMan.get_dab_entries()
        If items Is Nothing OrElse items.Count = 0 Then
            AlertHelper.Show("Information", "No phonebook entries to print", True, False)
            Return
        End If

        ' Filter only destinations with "-" symbol in format "plant:zone - name"
        items = items.Where(Function(x) x.get_dest() IsNot Nothing AndAlso x.get_dest().Contains("-")).ToList()

        ' Separate items with zones and groups
        Dim zonesData As New List(Of Object)
        Dim groupsData As New List(Of Object)
        For Each item In items
            ' For "3:12 - Hall" this gives "3:12 " and " Hall". Only the text between the first
            ' and second hyphen is kept as the name, so "3:1 - A-B" prints as "A".
            Dim parts = item.get_dest().Split("-")
            If parts.Length >= 2 Then
                Dim number = item.get_id().ToString()
                Dim name = parts(1).Trim()
                ' Only the text before the first colon decides the section. "3:12" yields "3",
                ' which is parsed below as a rack index, while "G5:..." yields "G5" and goes to
                ' groups.
                Dim zone = parts(0).Split(":")(0).Trim()
                Dim rackName As String
                ' Any prefix beginning with an upper-case G is treated as a group, whatever
                ' follows it. Group rows carry no Rack property, so the two lists hold anonymous
                ' objects of different shapes.
                If zone.StartsWith("G") Then
                    groupsData.Add(New With {.Number = number, .Destination = name})
                Else 'zone
                    Dim rack As Integer
                    ' A prefix that is not an integer, such as "X1", still lands in the zones
                    ' list, under the rack name "Unknown".
                    If Integer.TryParse(zone, rack) Then
                        ' The parsed number indexes ProjMan.plant directly. A GetName result of
                        ' Nothing falls back to "Unknown", so every zone row has a non-null Rack
                        ' to sort and group on.
                        rackName = If(ProjMan.get_plant(rack).GetName, "Unknown")
                    Else
                        rackName = "Unknown"
                    End If
                    zonesData.Add(New With {.Number = number, .Destination = name, .Rack = rackName})
                End If
            End If
        Next

        ' The lists are typed as Object, so x.Rack and x.Destination are resolved by late binding
        ' at run time. Sorting by rack and then destination puts the rows in the order they print
        ' inside each rack group.
        zonesData = zonesData.OrderBy(Function(x) x.Rack).ThenBy(Function(x) x.Destination).ToList()
        groupsData = groupsData.OrderBy(Function(x) x.Destination).ToList()

        ' The 1x1 form is shown so that both grids have a live parent while the document is built.
        ' It is closed once ShowPreviewDialog returns.
        Dim papa As New Form With {.Size = New Drawing.Size(1, 1)}
        papa.Show()

        Dim zonesGridControl As New GridControl
        papa.Controls.Add(zonesGridControl)
        Dim zonesView As New GridView(zonesGridControl)
        zonesGridControl.MainView = zonesView
        zonesGridControl.ViewCollection.Add(zonesView)
        zonesGridControl.DataSource = zonesData
        ' PopulateColumns creates one column per property of the anonymous rows. That is why the
        ' "Number" and "Destination" column names used just below must match the property names
        ' given in the loop.
        zonesView.PopulateColumns()
        zonesView.OptionsView.ShowGroupPanel = False
        zonesView.OptionsView.ShowIndicator = False
        If zonesView.Columns("Number") IsNot Nothing Then zonesView.Columns("Number").Width = 100
        If zonesView.Columns("Destination") IsNot Nothing Then zonesView.Columns("Destination").Width = 300
        ' The Rack column exists only for zone rows. Grouping by it and then hiding it prints each
        ' rack name once as a group header above its destinations.
        Dim gridColumn As GridColumn = zonesView.Columns.ColumnByFieldName("Rack")
        If (Not gridColumn Is Nothing) Then
            gridColumn.Group()
            gridColumn.Visible = False
        End If

        Dim groupsGridControl As New GridControl
        papa.Controls.Add(groupsGridControl)
        Dim groupsView As New GridView(groupsGridControl)
        groupsGridControl.MainView = groupsView
        groupsGridControl.ViewCollection.Add(groupsView)
        groupsGridControl.DataSource = groupsData
        groupsView.PopulateColumns()
        groupsView.OptionsView.ShowGroupPanel = False
        groupsView.OptionsView.ShowIndicator = False
        If groupsView.Columns("Number") IsNot Nothing Then groupsView.Columns("Number").Width = 100
        If groupsView.Columns("Destination") IsNot Nothing Then groupsView.Columns("Destination").Width = 300

        ' Create a printing system and a composite link
        Dim ps As New PrintingSystem()
        ' The composite link prints its child links in the order they are added: zones title,
        ' zones grid, spacer, groups title, groups grid. Reordering the Links.Add calls reorders
        ' the printed sections.
        Dim compositeLink As New CompositeLink(ps)
        'set title
        AddHandler compositeLink.CreateReportHeaderArea, Sub(s, args)
                                                             ' The report header area appears once at the top of
                                                             ' the composite document, above all child links, and
                                                             ' is centred across the printable width.
                                                             args.Graph.StringFormat = New BrickStringFormat(Drawing.StringAlignment.Center)
                                                             args.Graph.Font = New Drawing.Font("Arial", 18, Drawing.FontStyle.Bold)
                                                             args.Graph.DrawString("Phonebook", Color.Black, New RectangleF(0, 0, args.Graph.ClientPageSize.Width, 50), DevExpress.XtraPrinting.BorderSide.None)
                                                         End Sub
        Dim zonesTitel As New Link(ps)
        AddHandler zonesTitel.CreateDetailArea, Sub(s, args)
                                                    Dim textBrick As New TextBrick()
                                                    textBrick.Text = "Address book assigned to zones"
                                                    textBrick.Font = New Drawing.Font("Arial", 12, Drawing.FontStyle.Bold)
                                                    textBrick.ForeColor = Color.Black
                                                    textBrick.BackColor = Color.Transparent
                                                    textBrick.StringFormat = New BrickStringFormat(Drawing.StringAlignment.Near)
                                                    ' The brick starts 10 units down and is 30 high,
                                                    ' leaving a gap above the section title.
                                                    textBrick.Rect = New RectangleF(0, 10, args.Graph.ClientPageSize.Width, 30) ' Imposta la posizione e l'altezza
                                                    textBrick.BorderColor = Color.Transparent
                                                    args.Graph.DrawBrick(textBrick)
                                                End Sub
        compositeLink.Links.Add(zonesTitel)

        ' Add the links to the composite link
        Dim zonesLink As New PrintableComponentLink(ps)
        zonesLink.Component = zonesGridControl
        compositeLink.Links.Add(zonesLink)

        ' This link draws nothing but a 40-unit-high empty brick, separating the zones table from
        ' the groups heading.
        Dim bianco2 As New Link(ps)
        AddHandler bianco2.CreateDetailArea, Sub(s, args)
                                                 args.Graph.DrawEmptyBrick(New RectangleF(0, 0, args.Graph.ClientPageSize.Width, 40))
                                             End Sub
        compositeLink.Links.Add(bianco2)

        Dim groupsTitel As New Link(ps)
        AddHandler groupsTitel.CreateDetailArea, Sub(s, args)
                                                     Dim textBrick As New TextBrick()
                                                     textBrick.Text = "Address book assigned to groups"
                                                     textBrick.Font = New Drawing.Font("Arial", 12, Drawing.FontStyle.Bold)
                                                     textBrick.ForeColor = Color.Black
                                                     textBrick.BackColor = Color.Transparent
                                                     textBrick.StringFormat = New BrickStringFormat(Drawing.StringAlignment.Near)
                                                     textBrick.Rect = New RectangleF(0, 10, args.Graph.ClientPageSize.Width, 30) ' Imposta la posizione e l'altezza
                                                     textBrick.BorderColor = Color.Transparent
                                                     args.Graph.DrawBrick(textBrick)
                                                 End Sub
        compositeLink.Links.Add(groupsTitel)

        ' The groups grid is added last, so group entries always follow all zone entries in the
        ' document.
        Dim groupsLink As New PrintableComponentLink(ps)
        groupsLink.Component = groupsGridControl
        compositeLink.Links.Add(groupsLink)

        ' Generate the document
        compositeLink.CreateDocument()

        ' Show the preview and wait for user action
        compositeLink.ShowPreviewDialog()
        ' Closing the host form also disposes the two grids it contains, so no grid is used after
        ' this line.
        papa.Close()
    End Sub

End Class

''' <summary>
''' Equality checks stop at the first differing field and return False. Their order affects only how
''' early they return, never the result.
''' </summary>
Public Class SluHelper
    ''' <summary>
    ''' Structures are compared field by field, with nested audio buses, GPIs, messages and the KBDS
    ''' table delegated to helper comparers. The aux2 bus is checked twice, and the second check can
    ''' never change the outcome.
    ''' </summary>
    Public Shared Function AreEqual(a As tSLU, b As tSLU) As Boolean
        ' Compare basic properties
        If a.id <> b.id Then Return False
        If a.name <> b.name Then Return False
        If a.bus <> b.bus Then Return False

        ' Bus equality uses only vol, bass, treb and mid. Any other bus fields are ignored when
        ' deciding whether two units match.
        If Not AreAudioBusEqual(a.KeyboardAudio, b.KeyboardAudio) Then Return False
        If Not AreAudioBusEqual(a.AuxAudio, b.AuxAudio) Then Return False
        If Not AreAudioBusEqual(a.SecondAuxAudio, b.SecondAuxAudio) Then Return False

        ' Compare hasBCK and hasSHR flags
        If a.hasBCK <> b.hasBCK Then Return False
        If a.hasSHR <> b.hasSHR Then Return False

        ' Compare GPI
        If Not ComponentComparer.AreGpiEqual(a.ContactInput1, b.ContactInput1) Then Return False
        If Not ComponentComparer.AreGpiEqual(a.ContactInput2, b.ContactInput2) Then Return False

        ' Compare MMsg
        If Not AreMsgEqual(a.mmsg_zone1, b.mmsg_zone1) Then Return False
        If Not AreMsgEqual(a.mmsg_zone2, b.mmsg_zone2) Then Return False

        ' Compare KBDS
        If Not AreHashtablesEqual(a.Keyboards, b.Keyboards) Then Return False

        ' Compare xPOS, yPOS, aux2
        If a.xPOS <> b.xPOS Then Return False
        If a.yPOS <> b.yPOS Then Return False

        If Not AreAudioBusEqual(a.SecondAuxAudio, b.SecondAuxAudio) Then Return False

        ' Compare additional properties
        If a.slu_loop_id <> b.slu_loop_id Then Return False
        If a.terminal_mode <> b.terminal_mode Then Return False
        If a.CountryVersion <> b.CountryVersion Then Return False
        If a.low_power_test_period <> b.low_power_test_period Then Return False
        If a.low_power_test_duration <> b.low_power_test_duration Then Return False
        If a.manual_msg <> b.manual_msg Then Return False
        If a.manual_msg_time <> b.manual_msg_time Then Return False
        If a.checkGPI <> b.checkGPI Then Return False
        If a.LPSmartVolume <> b.LPSmartVolume Then Return False
        If a.oid <> b.oid Then Return False
        If a.Notes <> b.Notes Then Return False

        Return True
    End Function


    ''' <summary>
    ''' Both arguments are value parameters, so there is no null case. Two buses with vol 5, bass 0,
    ''' treb 0 and mid 0 compare equal whatever else they hold.
    ''' </summary>
    Public Shared Function AreAudioBusEqual(a As audioBUS, b As audioBUS) As Boolean
        Return a.vol = b.vol AndAlso a.bass = b.bass AndAlso a.treb = b.treb AndAlso a.mid = b.mid
    End Function

    ' Compares two msg structures for equality
    Public Shared Function AreMsgEqual(a As msg, b As msg) As Boolean
        ' Equality here depends entirely on the Equals implementation of the msg type.
        Return a.Equals(b)
    End Function

    ''' <summary>
    ''' Two Nothing tables are equal, and a single Nothing table makes them unequal. Otherwise the
    ''' tables are equal when they have the same count and every key of ht1 maps to an equal value
    ''' in ht2.
    ''' </summary>
    Public Shared Function AreHashtablesEqual(ht1 As System.Collections.Hashtable, ht2 As System.Collections.Hashtable) As Boolean
        ' Verifica se entrambe le Hashtable sono null
        If ht1 Is Nothing AndAlso ht2 Is Nothing Then
            Return True
        End If

        ' Verifica se solo una delle due Hashtable è null
        If ht1 Is Nothing OrElse ht2 Is Nothing Then
            Return False
        End If

        ' Verifica se le Hashtable hanno lo stesso numero di chiavi
        If ht1.Count <> ht2.Count Then
            ' Checking the count first is what makes the one-way key loop enough. With equal
            ' counts and every ht1 key present in ht2, ht2 cannot hold any extra key.
            Return False
        End If

        ' Verifica se entrambe le Hashtable hanno le stesse chiavi e gli stessi valori
        For Each key As Object In ht1.Keys
            If Not ht2.ContainsKey(key) Then
                Return False
            End If
            ' Object.Equals treats two Nothing values as equal and otherwise calls the value's own
            ' Equals. Boxed 5 and boxed 5 match, but Integer 5 and Long 5 do not.
            If Not Object.Equals(ht1(key), ht2(key)) Then
                Return False
            End If
        Next

        ' Se tutte le verifiche passano, le Hashtable sono uguali
        Return True
    End Function

End Class

''' <summary>
''' Decides whether two zone-controller configurations match by comparing identity, messages, GPIs,
''' audio levels, flags, the sacMaster list, strings and settings. Every field check goes through a
''' shared helper, and the first mismatch returns False.
''' </summary>
Public Class ZacComparer
    ' Compares two tZAC structures for equality
    Public Shared Function AreEqual(a As tZAC, b As tZAC) As Boolean
        ' Compare basic properties
        If Not ComponentComparer.AreStringsEqual(a.id, b.id) Then Return False
        If Not ComponentComparer.AreStringsEqual(a.name, b.name) Then Return False

        ' Compare Msgs
        If Not ComponentComparer.AreMsgEqual(a.Message1, b.Message1) Then Return False
        If Not ComponentComparer.AreMsgEqual(a.Message2, b.Message2) Then Return False

        ' Compare GPIs
        If Not ComponentComparer.AreGpiEqual(a.ContactInput1, b.ContactInput1) Then Return False
        If Not ComponentComparer.AreGpiEqual(a.ContactInput2, b.ContactInput2) Then Return False

        ' Compare audio settings
        If Not ComponentComparer.AreIntegersEqual(a.bass, b.bass) Then Return False
        If Not ComponentComparer.AreIntegersEqual(a.treb, b.treb) Then Return False
        If Not ComponentComparer.AreIntegersEqual(a.mid, b.mid) Then Return False
        If Not ComponentComparer.AreIntegersEqual(a.vol, b.vol) Then Return False

        'compare auto_vol
        If Not ComponentComparer.AreIntegersEqual(a.auto_vol, b.auto_vol) Then Return False

        ' Compare boolean properties
        If Not ComponentComparer.AreBooleansEqual(a.music, b.music) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.amp_ctrl, b.amp_ctrl) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.line_ctrl, b.line_ctrl) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.en_seconda_linea, b.en_seconda_linea) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.line2_ctrl, b.line2_ctrl) Then Return False

        ' Compare additional properties
        If Not ComponentComparer.AreBooleansEqual(a.aux1, b.aux1) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.aux2, b.aux2) Then Return False
        ' music_vol is compared as a string rather than as an integer, unlike the other audio
        ' levels above.
        If Not ComponentComparer.AreStringsEqual(a.music_vol, b.music_vol) Then Return False

        If Not ComponentComparer.AreBooleansEqual(a.MusicAuxL, b.MusicAuxL) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.en_mml, b.en_mml) Then Return False
        If Not ComponentComparer.AreBooleansEqual(a.abilita_box_mml, b.abilita_box_mml) Then Return False

        'compare sacMaster
        If Not ComponentComparer.AreListsEqual(a.sacMaster, b.sacMaster) Then Return False

        ' Compare additional string comparisons
        If Not ComponentComparer.AreStringsEqual(a.Oid, b.Oid) Then Return False
        If Not ComponentComparer.AreStringsEqual(a.tipo_zac, b.tipo_zac) Then Return False
        If Not ComponentComparer.AreStringsEqual(a.Notes, b.Notes) Then Return False

        'compare MMsg
        If Not ComponentComparer.AreMsgEqual(a.MasterMessage1, b.MasterMessage1) Then Return False
        ' Both mmsg fields are checked in addition to msg_0 and msg_1, so a difference in either
        ' message pair makes the controllers unequal.
        If Not ComponentComparer.AreMsgEqual(a.MasterMessage2, b.MasterMessage2) Then Return False

        ' Compare ZacSettings
        If Not ZacSettings.AreZacSettingsEqual(a.settings, b.settings) Then Return False

        ' If all comparisons pass, the structures are equal
        Return True
    End Function

End Class
