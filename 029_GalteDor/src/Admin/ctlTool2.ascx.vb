' Renders a tool box whose heading and optional image sit above a list of links and bold
' subtitles. Callers add entries with AddLink and AddSubTitle, which store ToolItem objects in
' prcLinks in call order. They then call Paivita, which sets the heading, image and heights and
' rebuilds the link table from that list. prcLinks is created only by the first AddLink or
' AddSubTitle call, so Paivita needs at least one of those calls to have run first.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace Admin
Public Class ctlTool2
    Inherits System.Web.UI.UserControl
    Dim pryHeading As String
    Dim pryImageUrl As String
    Dim prcLinks As List(Of ToolItem)
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Public Sub Paivita(ByVal vTableHeight As String, ByVal vImageHeight As Integer)

        lblHeading.Text = Heading
        If Len(Trim(ImageUrl)) Then
            imbTool.ImageUrl = ImageUrl
        Else
            imbTool.Visible = False
            tdToolImage.Visible = False

        End If
        FillLinksTable()
        ' The table height is passed through as a string, for example "200px", while the image
        ' height is a pixel count.
        tblHeader.Height = vTableHeight
        imbTool.Height = Unit.Pixel(vImageHeight)
        imbTool.ToolTip = Heading

    End Sub
    Private Sub FillLinksTable()
        Dim vRow As HtmlControls.HtmlTableRow
        Dim vCell As HtmlControls.HtmlTableCell
        Dim vLink As HyperLink
        Dim vImage As HtmlControls.HtmlImage
        ' Clearing first means a second Paivita call rebuilds the rows instead of appending
        ' duplicates.
        tblLinks.Controls.Clear()
        ' Each item becomes one row with one cell, in the order it was added.
        For Each vItem As ToolItem In prcLinks
            vRow = New HtmlControls.HtmlTableRow
            vCell = New HtmlControls.HtmlTableCell
            If vItem.SubTitle Then
                Dim vLbl As New Label
                vLbl.Text = vItem.LinkText
                vLbl.CssClass = "SBLabelBold"
                ' Rows.Count is nonzero once a row has been added, so a subtitle gets top padding
                ' only when it does not start the table.
                If tblLinks.Rows.Count Then
                    vCell.Style("padding-top") = "10px"
                End If
                vCell.Style("padding-bottom") = "10px"

                vCell.Controls.Add(vLbl)
            Else
                ' When a notification image is given, it goes into the cell ahead of the link and
                ' uses the tooltip as its alt text.
                If Len(Trim(vItem.NotificationImage)) Then
                    vImage = New HtmlControls.HtmlImage
                    vImage.Src = vItem.NotificationImage
                    vImage.Alt = vItem.ToolTip
                    vCell.Controls.Add(vImage)
                    vImage = Nothing
                End If
                vLink = New HyperLink
                vLink.CssClass = "SBbottomLink"
                vLink.Text = vItem.LinkText
                vLink.NavigateUrl = vItem.LinkURL
                ' A link added with vEnabled False still shows its text but is rendered disabled.
                vLink.Enabled = vItem.Enabled
                vLink.ToolTip = vItem.ToolTip

                vCell.Controls.Add(vLink)

            End If

            vRow.Controls.Add(vCell)

            tblLinks.Controls.Add(vRow)
        Next
        vRow = Nothing
        vCell = Nothing
    End Sub

    Public Sub AddLink(ByVal vLinkText As String, ByVal vLinkURL As String, ByVal vEnabled As Boolean, ByVal vToolTip As String, Optional ByVal vNotificationImage As String = "")
        If IsNothing(prcLinks) Then
            prcLinks = New List(Of ToolItem)
        End If
        Dim vItem As New ToolItem(vLinkText, vLinkURL, vEnabled, vToolTip)
        vItem.NotificationImage = vNotificationImage
        prcLinks.Add(vItem)
        vItem = Nothing
    End Sub
    Public Sub AddSubTitle(ByVal vText As String)
        If IsNothing(prcLinks) Then
            prcLinks = New List(Of ToolItem)
        End If
        ' A subtitle is stored as a disabled item with no URL or tooltip; rendering uses only its
        ' text and the SubTitle flag.
        Dim vItem As New ToolItem(vText, "", False, "")
        vItem.SubTitle = True
        prcLinks.Add(vItem)
    End Sub

    Public Property Heading() As String
        Get
            Heading = pryHeading
        End Get
        Set(ByVal vHeading As String)
            pryHeading = vHeading
        End Set
    End Property

    Public Property ImageUrl() As String
        Get
            ImageUrl = pryImageUrl
        End Get
        Set(ByVal vImageUrl As String)
            pryImageUrl = vImageUrl
        End Set
    End Property

    Private Sub imbQuickTool_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)

    End Sub
    ''' <summary>
    ''' Plain holder for one entry. NotificationImage and SubTitle are set after construction, so
    ''' they start as Nothing and False unless the adding method assigns them.
    ''' </summary>
    Friend Class ToolItem
        Public LinkText As String
        Public LinkURL As String
        Public Enabled As Boolean
        Public ToolTip As String
        Public NotificationImage As String
        Public SubTitle As Boolean
        Public Sub New(ByVal vLinkText As String, ByVal vLinkURL As String, ByVal vEnabled As Boolean, ByVal vToolTip As String)
            Me.LinkText = vLinkText
            Me.LinkURL = vLinkURL
            Me.Enabled = vEnabled
            Me.ToolTip = vToolTip
        End Sub
    End Class

End Class
End Namespace
