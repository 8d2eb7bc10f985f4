' Renders an indented, collapsible tree as rows of an HTML table and reports which node the user
' picks. Callers add nodes in display order with LisaaNode. Each node is kept as a
' "level|parentRow|id|text" string, plus parallel tunnus and tooltip entries, all addressed by the
' same 1-based row number. Paivita then builds one table row per node and applies visibility. The
' open rows, kept as a pipe-delimited string such as "|2|5|", and the selected row number
' round-trip through ViewState; the node collections do not, so they must be refilled before the
' restored row numbers mean anything. Clicks toggle or select a row, refresh visibility and
' styling, and raise RiviVaihtunut.
Option Compare Text
Option Strict On
Option Explicit On

Imports proApp.UIS

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

#Region "ctlTree"

Namespace Admin
''' <summary>
''' Children must follow their parent directly in insertion order, because child detection,
''' collapsing and visibility compare a row only with the rows after it or with its recorded parent
''' row.
''' </summary>
Public Class ctlLibrarySection
    Inherits SBUserControl


    'Private Variables:
    Private prcCollection As Collection
    ''' <summary>
    ''' Holds one item per node with Tunnus and NaytaROL fields, indexed in step with prcCollection
    ''' and prcToolTips, so changing only one of them would misalign every row lookup.
    ''' </summary>
    Private prcTunnusCollection As Collection
    ''' <summary>
    ''' Deepest level passed to LisaaNode so far; it is only ever raised, and Tyhjenna does not
    ''' reset it.
    ''' </summary>
    Private prViimeinenTaso As Integer
    ''' <summary>
    ''' 1-based row of the selected node; -1 after Tyhjenna, and any value of 0 or less means
    ''' nothing is selected for PalautaValittuID and PalautaValittuTunnus.
    ''' </summary>
    Private prSelectedRow As Integer
    ''' <summary>
    ''' Open row numbers wrapped in pipes, e.g. "|1|4|"; membership is tested by searching for
    ''' "|n|", so the pipes on both sides keep row 1 from matching inside "|14|".
    ''' </summary>
    Private prExpanded As String
    ''' <summary>
    ''' Tooltip text per row, parallel to prcCollection; an empty or blank entry leaves the row's
    ''' controls without a tooltip.
    ''' </summary>
    Private prcToolTips As Collection
    ''' <summary>
    ''' Prefix passed to Paivita, read during refresh only to build an image name.
    ''' </summary>
    Private prParentIDForControl As String


    'Public Delegates:
    Public Delegate Sub RiviVaihtunutEventHandler(ByVal vTaso As Integer, ByVal vTeksti As String, ByVal vRiviNro As Integer, ByVal vIDArvo As String)

    'Public Events:
    Public Event RiviVaihtunut As RiviVaihtunutEventHandler

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Restores the selection and open list saved by the handlers; Load runs before postback
        ' click events, so the handlers start from the previous request's state.
        prSelectedRow = talnotec.Common.Bus.SBFormat.RecoToBus_Int(Me.ViewState("SelectedRow"))
        prExpanded = talnotec.Common.Bus.SBFormat.RecoToBus_S(Me.ViewState("Expanded"))

    End Sub


    ''' <summary>
    ''' Empties the tree for a fresh fill: the three parallel collections, the open list and the
    ''' rendered rows. It also writes the cleared selection and open list to ViewState so the next
    ''' postback does not restore stale row numbers.
    ''' </summary>
    Public Sub Tyhjenna()

        prcCollection = New Collection
        prcTunnusCollection = New Collection
        prcToolTips = New Collection
        prExpanded = ""
        prSelectedRow = -1
        tblTree.Controls.Clear()
        Me.ViewState("SelectedRow") = prSelectedRow
        Me.ViewState("Expanded") = prExpanded

    End Sub

    ''' <summary>
    ''' Appends a node and returns its 1-based row number, which callers pass back as vParentRow for
    ''' that node's children; the default of 0 marks a root. Nodes must be added depth-first so each
    ''' node's descendants come right after it.
    ''' </summary>
    Public Function LisaaNode(ByVal vTunnus As String, ByVal vTeksti As String, ByVal vIDArvo As String,
                                   ByVal vTaso As Integer, Optional ByVal vParentRow As Integer = 0,
                                   Optional ByVal vTooltipText As String = "",
                                   Optional ByVal vNaytaROL As Boolean = False) As Integer

        ' Created on demand so nodes can be added without calling Tyhjenna first.
        If IsNothing(prcCollection) Then prcCollection = New Collection
        If IsNothing(prcTunnusCollection) Then prcTunnusCollection = New Collection
        If IsNothing(prcToolTips) Then prcToolTips = New Collection


        ' Angle brackets are removed before the text is stored and later shown in a LinkButton.
        ' Text is the last field, so a pipe inside it survives parsing, while a pipe inside
        ' vIDArvo would shift the text field.
        Dim vT As String = VaihdaMerkit(vTeksti, "<", "", True)
        vT = VaihdaMerkit(vT, ">", "", True)
        ' Example: a level 2 node under row 1 with ID "A7" and text "Name" is stored as
        ' "2|1|A7|Name".
        prcCollection.Add(vTaso & "|" & vParentRow & "|" & vIDArvo & "|" & vT)
        Dim vItem As New CISBItem
        vItem.Initialize("Tunnus", "NaytaROL")
        CType(vItem.Fields("Tunnus"), ciSBField).Value = vTunnus
        CType(vItem.Fields("NaytaROL"), ciSBField).Value = vNaytaROL
        prcTunnusCollection.Add(vItem)
        vItem = Nothing
        prcToolTips.Add(vTooltipText)
        If vTaso > prViimeinenTaso Then prViimeinenTaso = vTaso
        ' Count equals the new item's index because Collection indexes start at 1.
        Return prcCollection.Count

    End Function

    ''' <summary>
    ''' Builds table rows for every stored node in order, then applies visibility and selection
    ''' styling. A node counts as having children only when the next row has a greater level, which
    ''' relies on the depth-first order.
    ''' </summary>
    Public Sub Paivita(ByVal vParentIDForControl As String)
        prParentIDForControl = vParentIDForControl

        If Not IsNothing(prcCollection) Then
            Dim i As Integer

            For i = 1 To prcCollection.Count
                Dim vRivi As String
                Dim vTaso As Integer
                Dim vLapsia As Boolean

                ' vFirstChar1 is the first separator; vFirstChar2 skips the second separator and
                ' lands on the third. For "2|1|A7|Name" they are 2 and 7, and the text after
                ' position 7 is "Name".
                Dim vFirstChar1 As Integer = InStr(1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i)), "|")
                Dim vFirstChar2 As Integer = InStr(InStr(vFirstChar1 + 1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i)), "|") + 1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i)), "|")
                vTaso = talnotec.Common.Bus.SBFormat.RecoToBus_Int(Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i)), 1, vFirstChar1 - 1))
                vLapsia = False
                ' The last row never has children since no row follows it.
                If prcCollection.Count >= i + 1 Then
                    Dim vTaso2 As Integer = PalautaTaso(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i + 1)))
                    If vTaso2 <> vTaso Then
                        If vTaso2 > vTaso Then vLapsia = True
                    End If
                End If
                vRivi = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i)), vFirstChar2 + 1)

                'Adding the Tree:
                LisaaNodePuuhun(False, vRivi & "   ", vTaso, i, vLapsia, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcToolTips(i)),
                                talnotec.Common.Bus.SBFormat.RecoToBus_TF(CType(CType(prcTunnusCollection(i), CISBItem).Fields("NaytaROL"), ciSBField).Value))
            Next

            ' Needed after building because new rows start visible and parent images have no
            ' picture until the refresh sets one.
            VirkistaNaytto()

        End If
    End Sub

    ''' <summary>
    ''' Builds one row for a node unless a row with ID "n_Row" already exists, so calling Paivita
    ''' again keeps existing rows as they are. Returns the row ID.
    ''' </summary>
    Private Function LisaaNodePuuhun(ByVal vNayta As Boolean, ByVal vTeksti As String, ByVal vTaso As Integer,
                                    ByVal vRowNumber As Integer, ByVal vLapsia As Boolean,
                                    ByVal vToolTipText As String, ByVal vNaytaROLLaskelmassa As Boolean) As String

        ' Length is checked after trimming, which discounts the three spaces Paivita appends; a
        ' longer text is cut to its first 50 characters plus "...".
        If Len(Trim(vTeksti)) > 50 Then vTeksti = Left(vTeksti, 50) & "..."

        ' Row IDs use the 1-based row number, which VirkistaNaytto relies on to find rows again.
        Dim tblRow As HtmlTableRow = CType(tblTree.FindControl(vRowNumber & "_Row"), HtmlTableRow)
        If IsNothing(tblRow) Then
            tblRow = New HtmlTableRow
            tblRow.ID = vRowNumber & "_Row"
            tblRow.Height = "15px"
            tblRow.VAlign = "top"

            Dim tblCell As New HtmlTableCell
            tblCell.Width = "100%"
            tblCell.VAlign = "top"
            tblCell.Align = "Left"
            tblCell.Height = "100%"

            'Large Spacer.
            Dim lblSpacer As Label
            Dim i As Integer
            ' One 15-pixel spacer per level below 1, so a level 3 node gets two spacers and sits
            ' 30 pixels in.
            If vTaso > 1 Then
                For i = 2 To vTaso
                    lblSpacer = New Label
                    lblSpacer.Text = ""
                    lblSpacer.Width = Unit.Pixel(15)
                    lblSpacer.BackColor = System.Drawing.ColorTranslator.FromHtml(tblTree.BgColor)
                    tblCell.Controls.Add(lblSpacer)
                Next
            End If

            ' Only parents get an image button and a link, wired to Expand and RowSelected, and
            ' both toggle the row. Their IDs start with the row number and a pipe because the
            ' handlers read the number from the text before the first pipe.
            If vLapsia Then
                'Small Spacer.
                lblSpacer = New Label
                lblSpacer.Text = ""
                lblSpacer.Width = Unit.Pixel(3)
                lblSpacer.BackColor = System.Drawing.ColorTranslator.FromHtml(tblTree.BgColor)
                tblCell.Controls.Add(lblSpacer)

                'Image that ExpandsCollapses this Row...
                Dim vImage As New ImageButton
                vImage.ID = vRowNumber & "|Image"
                If Len(Trim(vToolTipText)) <> 0 Then vImage.ToolTip = vToolTipText
                ' The handler is attached only when the control is created here, so the row must
                ' be rebuilt on each request for the click to reach Expand.
                AddHandler vImage.Click, AddressOf Expand
                tblCell.Controls.Add(vImage)

                'Small Spacer.
                lblSpacer = New Label
                lblSpacer.Text = ""
                lblSpacer.Width = Unit.Pixel(3)
                lblSpacer.BackColor = System.Drawing.ColorTranslator.FromHtml(tblTree.BgColor)
                tblCell.Controls.Add(lblSpacer)

                'Text.
                Dim vLink As New LinkButton
                vLink.Text = vTeksti
                vLink.ID = vRowNumber & "|linkbutton"
                ' This starting class is replaced by VirkistaNaytto with SelectedTreeButton or
                ' UnSelectedTreeButton.
                vLink.CssClass = "UnSelectedLinkButton"
                vLink.BackColor = System.Drawing.ColorTranslator.FromHtml(tblTree.BgColor)
                vLink.Height = Unit.Pixel(15)
                If Len(Trim(vToolTipText)) <> 0 Then vLink.ToolTip = vToolTipText
                AddHandler vLink.Click, AddressOf RowSelected
                tblCell.Controls.Add(vLink)

                'Check.
                If vNaytaROLLaskelmassa Then
                    'Small Spacer.
                    lblSpacer = New Label
                    lblSpacer.Text = ""
                    lblSpacer.Width = Unit.Pixel(3)
                    lblSpacer.BackColor = System.Drawing.ColorTranslator.FromHtml(tblTree.BgColor)
                    tblCell.Controls.Add(lblSpacer)

                    ' A check image marks nodes added with vNaytaROL set; it is not clickable.
                    Dim vCheckImage As New Image
                    vCheckImage.ImageUrl = proApp.UIS.puImagePath.ImageCheckOn()
                    vCheckImage.ImageAlign = ImageAlign.Bottom
                    tblCell.Controls.Add(vCheckImage)
                End If

            Else
                'Small Spacer.
                lblSpacer = New Label
                lblSpacer.Text = ""
                lblSpacer.Width = Unit.Pixel(3)
                lblSpacer.BackColor = System.Drawing.ColorTranslator.FromHtml(tblTree.BgColor)
                tblCell.Controls.Add(lblSpacer)

                'Image that has nothing to do with Expanding Collapsing...
                Dim vImage As New Image
                ' Leaves get a static document image instead of a toggle, so a leaf can only be
                ' picked through its link.
                vImage.ImageUrl = proApp.UIS.puImagePath.Document()
                vImage.ImageAlign = ImageAlign.Bottom
                tblCell.Controls.Add(vImage)

                'Small Spacer.
                lblSpacer = New Label
                lblSpacer.Text = ""
                lblSpacer.Width = Unit.Pixel(3)
                lblSpacer.BackColor = System.Drawing.ColorTranslator.FromHtml(tblTree.BgColor)
                tblCell.Controls.Add(lblSpacer)

                'Text.
                Dim vLink As New LinkButton
                ' The test trims the text, so a node stored with empty text shows a fixed
                ' placeholder label despite the appended spaces.
                If Len(Trim(vTeksti)) = 0 Then vTeksti = "- ei selitettä -"
                vLink.Text = vTeksti
                vLink.ID = vRowNumber & "|linkbutton"
                vLink.BackColor = System.Drawing.ColorTranslator.FromHtml(tblTree.BgColor)
                vLink.Height = Unit.Pixel(15)
                If Len(Trim(vToolTipText)) <> 0 Then vLink.ToolTip = vToolTipText
                ' Leaf links go to NoChildRowSelected, which selects the row rather than toggling
                ' it.
                AddHandler vLink.Click, AddressOf NoChildRowSelected
                tblCell.Controls.Add(vLink)

                'Check.
                If vNaytaROLLaskelmassa Then
                    'Small Spacer.
                    lblSpacer = New Label
                    lblSpacer.Text = ""
                    lblSpacer.Width = Unit.Pixel(3)
                    lblSpacer.BackColor = System.Drawing.ColorTranslator.FromHtml(tblTree.BgColor)
                    tblCell.Controls.Add(lblSpacer)

                    Dim vCheckImage As New Image
                    vCheckImage.ImageUrl = proApp.UIS.puImagePath.ImageCheckOn()
                    vCheckImage.ImageAlign = ImageAlign.Bottom
                    tblCell.Controls.Add(vCheckImage)
                End If
            End If

            ' AddAt below inserts at row number minus one, which matches the row number only
            ' because Paivita builds rows in order starting from 1.
            tblRow.Controls.Add(tblCell)

            'Finally, add into table.
            tblTree.Controls.AddAt(vRowNumber - 1, tblRow)
        End If

        Return tblRow.ID
    End Function

    ''' <summary>
    ''' Reads the level, the text before the first pipe: "2|1|A7|Name" gives 2.
    ''' </summary>
    Private Function PalautaTaso(ByVal vTeksti As String) As Integer
        Dim vInt As Integer = InStr(vTeksti, "|")
        Return talnotec.Common.Bus.SBFormat.UiToBus_Int(Mid(vTeksti, 1, vInt - 1))
    End Function

    ''' <summary>
    ''' A row is shown when it is a root, when its parent field is 0, or when its parent row is
    ''' open. Only the direct parent is checked; deeper rows stay hidden after an ancestor closes
    ''' because collapsing also removes every descendant from the open list.
    ''' </summary>
    Private Function OnkoVisible(ByVal vRivi As Integer) As Boolean
        Dim vVisible As Boolean = False
        Dim vTaso As Integer = PalautaTaso(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRivi)))

        If vTaso = 1 Then
            'Juuritason objecteja ei koskaan piilota, ja niiden parent on aina 0.
            vVisible = True
            'Ei tarvitse myöskään tarkistella onko lapsia, koska kaikki root näkyvissä.
        Else
            Dim vParentRow As Integer = PalautaParentNumber(vRivi)
            If vParentRow <> -1 Then
                If OnkoAuki(vParentRow) Then vVisible = True
            Else
                vVisible = True
            End If
        End If

        OnkoVisible = vVisible
    End Function

    ''' <summary>
    ''' Pads prExpanded with leading and trailing pipes so the first and last entries can be matched
    ''' as "|n|", then looks up the row number formatted by YLEFormatS. The padding is written back
    ''' to the field.
    ''' </summary>
    Private Function OnkoAuki(ByVal vRivi As Integer) As Boolean
        Dim vAuki As Boolean = False
        If Left(prExpanded, 1) <> "|" Then prExpanded = "|" & prExpanded
        If Right(prExpanded, 1) <> "|" Then prExpanded = prExpanded & "|"

        If InStr(prExpanded, "|" & YLEFormatS(vRivi) & "|") > 0 Then vAuki = True
        OnkoAuki = vAuki
    End Function

    Public Sub Expand(ByVal sender As Object, ByVal e As ImageClickEventArgs)
        Dim vImage As ImageButton = CType(sender, ImageButton)

        ' The row number is the ID text before the first pipe, so "12|Image" gives 12.
        Dim vRowNumber As Integer = talnotec.Common.Bus.SBFormat.UiToBus_Int(Left(vImage.ID, InStr(vImage.ID, "|") - 1))

        SuoritaExpand(vRowNumber)
    End Sub

    ''' <summary>
    ''' Toggles a row: closing removes the row and all its descendants from the open list, and
    ''' opening also opens every ancestor so the row is reachable. In both branches the row becomes
    ''' selected, state is saved, the table is refreshed and RiviVaihtunut is raised, since vAuki is
    ''' set either way.
    ''' </summary>
    Private Sub SuoritaExpand(ByVal vRowNumber As Integer)

        If prSelectedRow = -1 Then prSelectedRow = 0
        Dim vAuki As Boolean

        If OnkoAuki(vRowNumber) Then
            PoistaAvatuista(vRowNumber)
            PoistaLapsetAvatuista(vRowNumber)
            prSelectedRow = vRowNumber
            ViewState("SelectedRow") = vRowNumber
            vAuki = True
        Else
            LisaaVanhemmatAvattuihin(vRowNumber)
            LisaaAvattuihin(vRowNumber)
            prSelectedRow = vRowNumber
            ViewState("SelectedRow") = vRowNumber
            vAuki = True
        End If

        TallennaAvatut()
        VirkistaNaytto()

        'CHANGES 25.05.2011.
        'For rivin valitsemisen.
        If vAuki Then
            Dim vIndeksi As Integer = vRowNumber
            ' i, c and n are the first, second and third separators. The first field is the node's
            ' level, which is what the event's vTaso receives; for "2|1|A7|Name" the event gets 2,
            ' "Name", the row and "A7".
            Dim i As Integer = InStr(1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vIndeksi)), "|")
            Dim c As Integer = InStr(i + 1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vIndeksi)), "|")
            Dim n As Integer = InStr(c + 1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vIndeksi)), "|")
            Dim vParent As String = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vIndeksi)), 1, i - 1)
            Dim vIDArvo As String = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vIndeksi)), c + 1, n - c - 1)
            Dim vTeksti As String = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vIndeksi)), n + 1)

            RaiseEvent RiviVaihtunut(talnotec.Common.Bus.SBFormat.RecoToBus_Int(vParent), vTeksti, vIndeksi, vIDArvo)
        End If

    End Sub

    ''' <summary>
    ''' Returns the ID field of the selected row, or "-1" when no node has been added or nothing is
    ''' selected.
    ''' </summary>
    Public Function PalautaValittuID() As String
        Dim vID As String

        If Not IsNothing(prcCollection) Then

            If prSelectedRow > 0 Then
                ' Same three-separator parse as SuoritaExpand; only the ID between the second and
                ' third pipes is returned.
                Dim i As Integer = InStr(1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(prSelectedRow)), "|")
                Dim c As Integer = InStr(i + 1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(prSelectedRow)), "|")
                Dim n As Integer = InStr(c + 1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(prSelectedRow)), "|")
                Dim vParent As String = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(prSelectedRow)), 1, i - 1)
                Dim vIDArvo As String = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(prSelectedRow)), c + 1, n - c - 1)
                Dim vTeksti As String = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(prSelectedRow)), n + 1)

                vID = vIDArvo
            Else
                vID = "-1"
            End If
        Else
            vID = "-1"
        End If
        PalautaValittuID = vID
    End Function

    ''' <summary>
    ''' Returns the Tunnus stored by LisaaNode for the selected row, or an empty string when nothing
    ''' is selected.
    ''' </summary>
    Public Function PalautaValittuTunnus() As String
        Dim vTunnus As String = ""

        If prSelectedRow > 0 Then
            vTunnus = talnotec.Common.Bus.SBFormat.RecoToBus_S(CType(CType(prcTunnusCollection(prSelectedRow), CISBItem).Fields("Tunnus"), ciSBField).Value)
        End If

        Return vTunnus
    End Function

    ''' <summary>
    ''' Link handler for parent rows; clicking a parent's text toggles it exactly like its folder
    ''' image.
    ''' </summary>
    Public Sub RowSelected(ByVal sender As Object, ByVal e As EventArgs)

        Dim vLinkButton As LinkButton = CType(sender, LinkButton)

        Dim vRowNumber As Integer = talnotec.Common.Bus.SBFormat.UiToBus_Int(Left(vLinkButton.ID, InStr(vLinkButton.ID, "|") - 1))

        SuoritaExpand(vRowNumber)
    End Sub

    Public Sub NoChildRowSelected(ByVal sender As Object, ByVal e As EventArgs)
        Dim vLinkButton As LinkButton = CType(sender, LinkButton)
        Dim vRowNumber As Integer = talnotec.Common.Bus.SBFormat.UiToBus_Int(Left(vLinkButton.ID, InStr(vLinkButton.ID, "|") - 1))

        ' Leaf link IDs built here end in "linkbutton", so they take the selection path; any other
        ' sender ID falls back to toggling.
        If InStr(vLinkButton.ID, "linkbutton") > 0 Then
            SuoritaRowSelected(vRowNumber)
        Else
            SuoritaExpand(vRowNumber)
        End If

    End Sub

    ''' <summary>
    ''' Returns the stored selection as is, including -1 after Tyhjenna.
    ''' </summary>
    Public Function PalautaValittuRiviNro() As Integer
        Return prSelectedRow
    End Function

    ''' <summary>
    ''' Selects a leaf: marks it selected, adds the row itself (not its ancestors) to the open list,
    ''' saves, refreshes and raises RiviVaihtunut with level, text, row and ID parsed as in
    ''' SuoritaExpand. An open row is shown by VirkistaNaytto even if its parent is closed.
    ''' </summary>
    Private Sub SuoritaRowSelected(ByVal vRivi As Integer)

        prSelectedRow = vRivi
        ViewState("SelectedRow") = vRivi
        LisaaAvattuihin(vRivi)
        TallennaAvatut()
        VirkistaNaytto()

        Dim i As Integer = InStr(1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRivi)), "|")
        Dim c As Integer = InStr(i + 1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRivi)), "|")
        Dim n As Integer = InStr(c + 1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRivi)), "|")
        Dim vParent As Integer = talnotec.Common.Bus.SBFormat.RecoToBus_Int(Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRivi)), 1, i - 1))
        Dim vIDArvo As String = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRivi)), c + 1, n - c - 1)
        Dim vTeksti As String = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRivi)), n + 1)

        RaiseEvent RiviVaihtunut(vParent, vTeksti, vRivi, vIDArvo)

    End Sub

    ''' <summary>
    ''' Returns the parent row from the second field, or -1 when that field is "0": "3|7|X|t" gives
    ''' 7, while "1|0|X|t" gives -1. Callers must pass a row between 1 and the row count, or the
    ''' Collection lookup throws.
    ''' </summary>
    Public Function PalautaParentNumber(ByVal vRowNumber As Integer) As Integer
        Dim vParent As Integer = -1
        Dim vFc1 As Integer = InStr(1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRowNumber)), "|")
        Dim vFc2 As Integer = InStr(vFc1 + 1, talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRowNumber)), "|")
        Dim vStr As String = Mid(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRowNumber)), vFc1 + 1, vFc2 - vFc1 - 1)

        If vStr <> "0" Then
            vParent = talnotec.Common.Bus.SBFormat.RecoToBus_Int(vStr)
        End If
        Return vParent
    End Function

    ''' <summary>
    ''' Walks all rows. An open row is always shown; a closed one follows OnkoVisible. Parents get
    ''' an open or closed folder image with matching mouse-over attributes. The selected row's link
    ''' gets the selected CSS class and every other link is reset. Rows not yet built are skipped.
    ''' </summary>
    Private Sub VirkistaNaytto()
        Dim i As Integer
        Dim tblRow As HtmlTableRow
        Dim vImg As ImageButton
        Dim vCombo As LinkButton

        For i = 1 To prcCollection.Count

            tblRow = CType(tblTree.FindControl(i & "_Row"), HtmlTableRow)
            If Not IsNothing(tblRow) Then
                Dim vAuki As Boolean
                If OnkoAuki(i) Then
                    vAuki = True
                    tblRow.Visible = True
                Else
                    vAuki = False
                    If OnkoVisible(i) Then
                        tblRow.Visible = True
                    Else
                        tblRow.Visible = False
                    End If
                End If

                vImg = CType(tblRow.FindControl(i & "|Image"), ImageButton)
                If Not IsNothing(vImg) Then
                    Dim vImageName As String = prParentIDForControl & "_" & i & "|Image"
                    If vAuki Then
                        vImg.ImageUrl = proApp.UIS.puImagePath.Folder()
                        vImg.Attributes.Add("onMouseOver", "ImgOver(this, 'F_O')")
                        vImg.Attributes.Add("onMouseOut", "ImgOut(this, 'F_O')")
                    Else
                        vImg.ImageUrl = proApp.UIS.puImagePath.FolderClosed()
                        vImg.Attributes.Add("onMouseOver", "ImgOver(this, 'F_C')")
                        vImg.Attributes.Add("onMouseOut", "ImgOut(this, 'F_C')")
                    End If

                End If

                vCombo = CType(tblRow.FindControl(i & "|linkbutton"), LinkButton)


                If Not IsNothing(vCombo) Then
                    If i = prSelectedRow Then
                        vCombo.CssClass = "SelectedTreeButton"
                    Else
                        vCombo.CssClass = "UnSelectedTreeButton"
                    End If
                End If
            End If
        Next

        tblRow = Nothing
        vImg = Nothing
        vCombo = Nothing

    End Sub

    ''' <summary>
    ''' Removes from the open list every row after vRivi until one at the same or a shallower level.
    ''' With levels 1,2,3,2,1 and vRivi 1, rows 2 to 4 are removed and the scan stops at row 5.
    ''' </summary>
    Private Sub PoistaLapsetAvatuista(ByVal vRivi As Integer)
        Dim i As Integer
        Dim vTaso As Integer

        For i = vRivi + 1 To prcCollection.Count
            vTaso = PalautaTaso(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(vRivi)))
            If PalautaTaso(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i))) <= vTaso Then
                Exit For
            Else
                PoistaAvatuista(i)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Follows parent links up to a root, opening each ancestor; a row whose parent field is 0
    ''' opens nothing. For a chain 5, 3, 1, rows 3 and 1 are opened.
    ''' </summary>
    Private Sub LisaaVanhemmatAvattuihin(ByVal vRivi As Integer)
        Dim cCol As New Collection
        Dim vParent As Integer

        If vRivi > 0 Then
            vParent = PalautaParentNumber(vRivi)
            Do While vParent <> -1
                LisaaAvattuihin(vParent)
                vParent = PalautaParentNumber(vParent)
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Adds a row only when "|n|" is not already present, so an open row is not listed twice. A
    ''' list without a leading pipe is first replaced by a single pipe.
    ''' </summary>
    Private Sub LisaaAvattuihin(ByVal vRivi As Integer)
        If Left(prExpanded, 1) <> "|" Then prExpanded = "|"
        If InStr(prExpanded, "|" & vRivi & "|") = 0 Then
            prExpanded = YLEYhdistaMJ(prExpanded, vRivi & "|", "")
        End If
    End Sub

    ''' <summary>
    ''' Ensures a trailing pipe, then replaces "|n|" with one pipe so neighbours keep their
    ''' separators: removing 5 from "|2|5|7|" leaves "|2|7|".
    ''' </summary>
    Private Sub PoistaAvatuista(ByVal vRivi As Integer)
        If Right(prExpanded, 1) <> "|" Then prExpanded = prExpanded & "|"

        prExpanded = VaihdaMerkit(prExpanded, "|" & vRivi & "|", "|", True)
    End Sub

    Private Sub TallennaAvatut()
        ' Only the open list is persisted here; callers store SelectedRow themselves.
        Me.ViewState("Expanded") = prExpanded
    End Sub

    ''' <summary>
    ''' Selects a row from code: opens its ancestors so it is visible, saves and refreshes, without
    ''' raising RiviVaihtunut. Re-selecting the current row only refreshes.
    ''' </summary>
    Public Sub ValitseRivi(ByVal vRivi As Integer)
        If prSelectedRow <> vRivi Then
            prSelectedRow = vRivi
            Me.ViewState("SelectedRow") = vRivi
            LisaaVanhemmatAvattuihin(vRivi)
            TallennaAvatut()
            VirkistaNaytto()
        Else
            VirkistaNaytto()
        End If

    End Sub

    ''' <summary>
    ''' Returns the first row, from vAlkaa on, whose next row is not deeper, or else the last row,
    ''' or -1 when vAlkaa is past the end. With levels 1,2,3,2 and vAlkaa 1 it returns 3.
    ''' </summary>
    Private Function EtsiSeuraavaJollaEiLapsia(ByVal vAlkaa As Integer) As Integer
        Dim vL As Integer = -1
        Dim vTaso1, vTaso2 As Integer
        Dim i As Integer

        For i = vAlkaa To prcCollection.Count
            vTaso1 = PalautaTaso(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i)))
            If i + 1 <= prcCollection.Count Then
                vTaso2 = PalautaTaso(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i + 1)))
                If vTaso1 < vTaso2 Then
                    'Löytyi lapsi.
                Else
                    'Ei lapsia, indexi löytyi.
                    vL = i
                    Exit For
                End If
            Else
                'Lopun virhe.
                vL = i
                Exit For
            End If
        Next

        EtsiSeuraavaJollaEiLapsia = vL
    End Function


    ''' <summary>
    ''' Scans backward from vAlkaa to the nearest row at level vTaso and returns that row's parent,
    ''' or -1 when it is a root or no row matches. With levels 1,2,2, where rows 2 and 3 have parent
    ''' 1, vAlkaa 3 and vTaso 2 give 1.
    ''' </summary>
    Public Function EtsiEdellinenTasonParent(ByVal vAlkaa As Integer, ByVal vTaso As Integer) As Integer
        Dim vParent As Integer = -1
        For i As Integer = vAlkaa To 1 Step -1
            If PalautaTaso(talnotec.Common.Bus.SBFormat.RecoToBus_S(prcCollection.Item(i))) = vTaso Then
                vParent = PalautaParentNumber(i)
                Exit For
            End If
        Next

        EtsiEdellinenTasonParent = vParent
    End Function

    Public ReadOnly Property Riveja() As Integer
        Get
            ' 0 when no node has been added and Tyhjenna has not run.
            If Not IsNothing(prcCollection) Then
                Return prcCollection.Count
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reading gives the raw open list. Writing replaces it, saves it to ViewState and refreshes at
    ''' once, so the nodes must already be loaded and the value should use the same "|n|m|" form.
    ''' </summary>
    Public Property Avatut() As String
        Get
            Return prExpanded
        End Get
        Set(value As String)
            prExpanded = value
            TallennaAvatut()
            VirkistaNaytto()
        End Set
    End Property

End Class

End Namespace
#End Region
