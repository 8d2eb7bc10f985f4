' Shows one tool as a heading, an optional image, a description and an open link, and every
' clickable part redirects to the same address. The caller sets the five properties, then calls
' Paivita to copy them onto the controls. The image button, the link button and the quick-select
' image each call OpenLink. The values live in plain fields, which are not kept between requests,
' so they must be set again on every request before Paivita or a click handler uses them.
Namespace Admin
Public Class ctlTool
    Inherits SBUserControl
    Dim pryHeading As String
    Dim pryImageUrl As String
    Dim pryDescription As String
    Dim pryLinkUrl As String
    Dim pryLinkText As String
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Public Sub Paivita()

        lblHeading.Text = Heading
        ' A blank or whitespace-only ImageUrl hides the image together with both of its table
        ' cells instead of showing an empty image.
        If Len(Trim(ImageUrl)) Then
            imbTool.ImageUrl = ImageUrl
        Else
            imbTool.Visible = False
            tdToolImage.Visible = False
            tdToolImageFooter.Visible = False
        End If
        imbTool.ToolTip = Heading
        lblDescription.Text = Description
        lnbOpen.Text = LinkText

        ' The quick-select image comes from the application's image paths rather than from a
        ' property, so every instance shows the same picture.
        imbQuickTool.ImageUrl = proApp.UIS.puImagePath.ImagePikavalinta
    End Sub
    Public Property LinkUrl() As String
        Get
            LinkUrl = pryLinkUrl
        End Get
        Set(ByVal vLinkUrl As String)
            pryLinkUrl = vLinkUrl
        End Set
    End Property

    Public Property LinkText() As String
        Get
            LinkText = pryLinkText
        End Get
        Set(ByVal vLinkText As String)
            pryLinkText = vLinkText
        End Set
    End Property
    Public Property Description() As String
        Get
            Description = pryDescription
        End Get
        Set(ByVal vDescription As String)
            pryDescription = vDescription
        End Set
    End Property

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

    Private Sub lnbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbOpen.Click

        OpenLink()

    End Sub

    ''' <summary>
    ''' Response.Redirect ends the current response, so nothing after a click handler's call to this
    ''' method runs.
    ''' </summary>
    Private Sub OpenLink()
        Response.Redirect(LinkUrl)
    End Sub

    Private Sub imbTool_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbTool.Click
        OpenLink()
    End Sub

    Private Sub imbQuickTool_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbQuickTool.Click
        OpenLink()
    End Sub
End Class
End Namespace
