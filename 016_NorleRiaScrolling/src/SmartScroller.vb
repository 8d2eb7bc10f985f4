' Keeps a page's scroll position across postbacks by passing it through two hidden form fields.
' CreateChildControls builds the fields, reads their posted values, and stores defaults and the
' last position in ViewState. PreRender turns that state, plus any ScrollTo or ScrollToObject
' request, into client script that restores the position and copies the current offsets back into
' the fields every 50 ms. Render writes only the two fields. Later code assumes the vertical field
' is Controls(0) and the horizontal field is Controls(1), and the getters call EnsureChildControls
' so the ViewState defaults exist before they are read.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Web.UI


<DefaultPropertyAttribute("[ID]"), ToolboxData("<{0}:SmartScroller runat=server></{0}:SmartScroller>")> _
Public Class SmartScroller
    Inherits System.Web.UI.Control
    Implements INamingContainer


    '''''''''''''''''''''''''' Variables ''''''''''''''''''''''''''''''''''''

    Private _ScrollPoint As Point
    ''' <summary>
    ''' Copied from ViewState("Strategy") in CreateChildControls; with Persistent, PreRender falls
    ''' back to the last stored position when no field values were posted.
    ''' </summary>
    Private _ScrollStrategy As ScrollStrategy
    ''' <summary>
    ''' _x and _y hold a coordinate requested by ScrollTo for this request only; -1 means no
    ''' request, so PreRender uses the posted or stored position instead.
    ''' </summary>
    Private _x As Integer = -1
    Private _y As Integer = -1
    ''' <summary>
    ''' Client ID passed to ScrollToObject; when it is non-blank and the browser string is "IE",
    ''' PreRender uses it ahead of any coordinates.
    ''' </summary>
    Private _ScrollToObject As String = ""
    ''' <summary>
    ''' True when this request posted a numeric value in at least one hidden field, meaning the
    ''' fields were on the page at the previous render.
    ''' </summary>
    Private _CtrlVisible As Boolean


    '''''''''''''''''''''''''' Properties ''''''''''''''''''''''''''''''''''''
    <Bindable(False), Category("Behavior"), DescriptionAttribute("If this control is hidden, the strategy defines how the control behaves when it is shown again.  This determines whether it remembers the last scroll position and continues normally, or whether it forgets the last scroll position and starts over.")> _
    Public Property ScrollStrategy() As ScrollStrategy
        Get
            ' Running CreateChildControls first reloads _ScrollStrategy from ViewState, so the
            ' returned value reflects the persisted setting on postback.
            EnsureChildControls()

            Return _ScrollStrategy
        End Get
        Set(ByVal Value As ScrollStrategy)
            _ScrollStrategy = Value
            ' Also stored in ViewState, because CreateChildControls overwrites the field from
            ' ViewState("Strategy") and only fills in a default when the key is missing.
            ViewState("Strategy") = Value
        End Set
    End Property


    <Bindable(False), Browsable(False), DescriptionAttribute("Returns the scroll position of the page at postback.")> _
    Public ReadOnly Property ClientScrollPosition() As Point
        Get
            ' The point is built in CreateChildControls from the posted fields, so it is (0,0)
            ' when neither field posted a number.
            EnsureChildControls()

            Return _ScrollPoint
        End Get
    End Property

    <Bindable(True), Category("Behavior"), DefaultValueAttribute("False"), DescriptionAttribute("Determines whether to maintain the horizontal scroll position of the page between postbacks.")> _
    Public Property MaintainScrollX() As Boolean
        Get
            EnsureChildControls()
            Return CBool(ViewState("MaintainX"))
        End Get
        Set(ByVal Value As Boolean)
            ViewState("MaintainX") = Value
        End Set
    End Property

    <Bindable(True), Category("Behavior"), DefaultValueAttribute("True"), DescriptionAttribute("Determines whether to maintain the vertical scroll position of the page between postbacks.")> _
    Public Property MaintainScrollY() As Boolean
        Get
            EnsureChildControls()
            ' EnsureChildControls puts the default True in place first; otherwise a missing key
            ' would read as False through CBool.
            Return CBool(ViewState("MaintainY"))
        End Get
        Set(ByVal Value As Boolean)
            ViewState("MaintainY") = Value
        End Set
    End Property


    <Bindable(True), Category("Behavior"), DefaultValueAttribute("True"), DescriptionAttribute("Allows you to disable the use of the window.onload javascript event to avoid conflicts with other controls.")> _
     Public Property UseOnload() As Boolean
        Get
            EnsureChildControls()
            Return CBool(ViewState("UseOnload"))
        End Get
        Set(ByVal Value As Boolean)
            ViewState("UseOnload") = Value
        End Set
    End Property


    <Bindable(True), Category("Behavior"), DefaultValueAttribute("True"), DescriptionAttribute("Allows you to disable the use of the window.onscroll javascript event to avoid conflicts with other controls.")> _
     Public Property UseOnscroll() As Boolean
        Get
            EnsureChildControls()
            Return CBool(ViewState("UseOnscroll"))
        End Get
        Set(ByVal Value As Boolean)
            ViewState("UseOnscroll") = Value
        End Set
    End Property


    '''''''''''''''''''''''''' Methods ''''''''''''''''''''''''''''''''''''

    <DescriptionAttribute("Stops the scrolling of the page.")> _
    Sub StopScrolling()
        EnsureChildControls()

        ' With Maintain False, PreRender emits no restoring script, but the polling script that
        ' records the position is still registered.
        ViewState("Maintain") = False
    End Sub

    <DescriptionAttribute("Resumes the scrolling of the page.")> _
    Sub ResumeScrolling()
        ' Puts back the default from CreateChildControls, so PreRender again considers object,
        ' coordinate and stored positions.
        ViewState("Maintain") = True
    End Sub

    <DescriptionAttribute("Scrolls to the specified x,y coordinates.")> _
    Sub ScrollTo(ByVal x As Integer, ByVal y As Integer)
        ViewState("Maintain") = True
        _ScrollToObject = ""

        ' Clearing the object target lets these coordinates be used. Passing 0,0 produces no
        ' scroll at all, because PreRender treats (0,0) as nothing to do.
        _x = x : _y = y
    End Sub

    <DescriptionAttribute("Scrolls to the specified point.")> _
    Sub ScrollTo(ByVal xy As Point)
        ViewState("Maintain") = True
        _ScrollToObject = ""

        _x = xy.X() : _y = xy.y()
    End Sub

    <DescriptionAttribute("Scrolls directly to any object that has a unique ID attribute, including anchors (IE ONLY).")> _
    Sub ScrollToObject(ByVal ObjectID As String)

        ' Resetting to -1 keeps an earlier ScrollTo call in the same request out of PreRender's
        ' coordinate branch. Unlike ScrollTo, this does not set Maintain back to True.
        _x = -1 : _y = -1
        _ScrollToObject = ObjectID
    End Sub

#Region "Possibly Unable to Implement - Require to Implement Scrolling Regions"

    <DescriptionAttribute("Specifies the Client ID of the object for which to maintain scrolling (IE ONLY).")> _
    Property TargetObject() As String
        Get
            EnsureChildControls()
            ' When this is non-empty, the "IE" script reads and writes the scrollTop and
            ' scrollLeft of this element instead of document.body or the window.
            Return CStr(ViewState("TargetObject"))
        End Get
        Set(ByVal Value As String)
            ViewState("TargetObject") = Value.Trim
        End Set
    End Property


#End Region

    Protected Overrides Sub CreateChildControls()
        ' Each default is written only when its key is absent, so values restored from ViewState
        ' or set before this runs are kept.
        If ViewState("Maintain") Is Nothing Then
            ViewState("Maintain") = True
        End If


        If ViewState("MaintainX") Is Nothing Then
            ViewState("MaintainX") = False
        End If

        If ViewState("MaintainY") Is Nothing Then
            ViewState("MaintainY") = True
        End If


        If ViewState("LastPostbackX") Is Nothing Then
            ViewState("LastPostbackX") = "0"
        End If

        If ViewState("LastPostbackY") Is Nothing Then
            ViewState("LastPostbackY") = "0"
        End If

        If ViewState("TargetObject") Is Nothing Then
            ViewState("TargetObject") = ""
        End If

        If ViewState("UseOnload") Is Nothing Then
            ViewState("UseOnload") = True
        End If

        If ViewState("UseOnscroll") Is Nothing Then
            ViewState("UseOnscroll") = True
        End If

        If ViewState("Strategy") Is Nothing Then
            ViewState("Strategy") = ScrollStrategy.Persistent
        End If

        _ScrollStrategy = ViewState("Strategy")

        ' Clearing first guarantees that the vertical field is Controls(0) and the horizontal
        ' field is Controls(1), which every later index lookup depends on.
        Me.Controls.Clear()



        Dim ControlY As New LiteralControl
        ControlY.ID = "ScrollY"
        Controls.Add(ControlY)
        ' A raw hidden input whose name is the literal's ClientID, so the browser posts the polled
        ' value under the same key that is read back below.
        CType(Me.Controls(0), LiteralControl).Text = "<input type=""hidden"" value=""0"" name=""" & Me.Controls(0).ClientID & """>"


        Dim ControlX As New LiteralControl
        ControlX.ID = "ScrollX"
        Controls.Add(ControlX)
        CType(Me.Controls(1), LiteralControl).Text = "<input type=""hidden"" value=""0"" name=""" & Me.Controls(1).ClientID & """>"


        Dim ScrollX As String
        Dim ScrollY As String
        Dim objException As Exception
        ' If reading the form throws, the strings stay Nothing, which VB compares as equal to ""
        ' and so treats as not posted.
        Try
            ScrollY = Page.Request.Form.Item(Me.Controls(0).ClientID)
            ScrollX = Page.Request.Form.Item(Me.Controls(1).ClientID)
        Catch objException
        End Try

        Dim x As Integer
        Dim y As Integer

        If ScrollX = "" OrElse IsNumeric(ScrollX) = False Then
            x = 0
        Else
            x = 1
        End If

        If ScrollY = "" OrElse IsNumeric(ScrollY) = False Then
            y = 0
        Else
            y = 1
        End If

        ' x and y are 0/1 flags, and either being 1 means the fields were present. For example,
        ' ScrollY "340" with ScrollX "" gives visible, stored values "0" and "340", and the point
        ' (0,340).
        If x Or y Then
            _CtrlVisible = True

            If ScrollX = "" OrElse IsNumeric(ScrollX) = False Then
                ScrollX = "0"
            End If

            If ScrollY = "" OrElse IsNumeric(ScrollY) = False Then
                ScrollY = "0"
            End If

            ViewState("LastPostbackX") = ScrollX
            ViewState("LastPostbackY") = ScrollY
        Else
            ' Neither field posted a number, so the point becomes (0,0) and the stored
            ' LastPostback values are left untouched for the Persistent strategy.
            _CtrlVisible = False

            ScrollX = "0"
            ScrollY = "0"

        End If


        _ScrollPoint = New Point(CInt(ScrollX), CInt(ScrollY))


    End Sub

    Private Sub SmartScroller_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PreRender
        EnsureChildControls()

        Dim UniqueID As String
        Dim script As String

        Dim ScrollX As Integer = _ScrollPoint.X
        Dim ScrollY As Integer = _ScrollPoint.Y


        ' Axes that are not maintained are zeroed. With the defaults only the vertical offset
        ' survives, so the example above still scrolls to (0,340).
        If CBool(ViewState("MaintainX")) = False Then
            ScrollX = 0
        End If

        If CBool(ViewState("MaintainY")) = False Then
            ScrollY = 0
        End If

        ' With Persistent and no posted fields, the values are replaced by the last stored ones,
        ' even for an axis whose maintain flag is off. With Forgetful they stay 0,0, which emits
        ' no script.
        If _CtrlVisible = False And _ScrollStrategy = ScrollStrategy.Persistent Then
            ScrollX = CInt(ViewState("LastPostbackX"))
            ScrollY = CInt(ViewState("LastPostbackY"))
        End If


        ' Keying the block on this control's UniqueID gives each scroller instance its own
        ' registered script.
        UniqueID = "SmartScrollerScriptBlock:" & Me.UniqueID
        script = ""

        If CBool(Not ViewState("Maintain")) Then
            '''''''''''''''''''''''''" No Maintenence "'''''''''''''''''''''''''

            '''''''''''''''''''''''''" Scroll Page "'''''''''''''''''''''''''
            ' This is where we handle the following scenarios:
            '   Maintain the last scroll position, if no coordinates are specified or persistence is turned off
            '   Scroll to the programmatically defined coordinates
        ElseIf (Not _ScrollToObject.Trim = "" And Page.Request.Browser.Browser = "IE") Then
            script = "document.all." & _ScrollToObject & ".scrollIntoView(true); "
        Else
            ' An explicit (0,0) means no scroll, and two non-negative values mean a ScrollTo
            ' request. A -1, from the default or from ScrollToObject, falls through to the posted
            ' or stored position.
            If _x = 0 And _y = 0 Then
                'do nothing

            ElseIf (_x >= 0 And _y >= 0) Then

                script = "window.scrollTo(" & _x & "," & _y & "); "

                If Page.Request.Browser.Browser = "IE" And Not TargetObject = "" Then
                    ' For an "IE" target element, the window.scrollTo text is replaced rather than
                    ' appended, and the element's own offsets are set instead.
                    script = "document.all." & TargetObject & ".scrollLeft = " & _x & "; "
                    script = script & "document.all." & TargetObject & ".scrollTop = " & _y & "; "
                End If
            Else
                If ScrollX = 0 And ScrollY = 0 Then
                    'do nothing

                Else

                    script = "window.scrollTo(" & ScrollX & "," & ScrollY & "); "

                    If Page.Request.Browser.Browser = "IE" And Not TargetObject = "" Then
                        script = "document.all." & TargetObject & ".scrollLeft = " & ScrollX & "; "
                        script = script & "document.all." & TargetObject & ".scrollTop = " & ScrollY & "; "
                    End If

                End If
            End If
        End If

        If script.Trim <> "" Then
            ' Single quotes are escaped because the script is embedded in a single-quoted string.
            ' The 1 ms timeout runs the scroll after the current script block finishes.
            script = " setTimeout('" & script.Replace("'", "\'") & "',1); "
        End If

        '''''''''''''''''''''''''" Create Scroll Monitor "'''''''''''''''''''''''''
        ' This section of the code creates the code that will manage the scroll
        ' position.  

        If Not Page.Request.Browser.Browser = "IE" Then

            'do not scroll if controls are not registered to a form.
            'this is common with remote scripting as they set the form defaultsubmitbuttonimageurl to an external page regardless of
            'the location of the form on the current page.
            script = script & " var " & Me.ClientID & "_FormIndex = 0; "
            ' Finds the index of the first form that contains the vertical hidden field. The index
            ' stays 0 if no form does, and _GetScroll writes into that form.
            script = script & "   for (var i = 0; i < document.forms.length; i++) "
            script = script & "   {  if (document.forms[i]." & Me.Controls(0).ClientID & ") "
            script = script & "      {  " & Me.ClientID & "_FormIndex = i; "
            script = script & "         break; } } "

        End If

        script = script & " function " & Me.ClientID & "_GetScroll()"
        script = script & " {"


        If Page.Request.Browser.Browser = "IE" Then

            If TargetObject <> "" Then
                ' The fields are addressed through document.all by ClientID; Controls(0) always
                ' receives the vertical offset and Controls(1) the horizontal one.
                script = script & " document.all." & Me.Controls(0).ClientID & ".value = document.all." & TargetObject & ".scrollTop; "
                script = script & " document.all." & Me.Controls(1).ClientID & ".value = document.all." & TargetObject & ".scrollLeft; "
            Else
                script = script & " document.all." & Me.Controls(0).ClientID & ".value = document.body.scrollTop; "
                script = script & " document.all." & Me.Controls(1).ClientID & ".value = document.body.scrollLeft; "
            End If
        Else
            script = script & " document.forms[" & Me.ClientID & "_FormIndex]." & Me.Controls(0).ClientID & ".value = window.pageYOffset; "
            script = script & " document.forms[" & Me.ClientID & "_FormIndex]." & Me.Controls(1).ClientID & ".value = window.pageXOffset; "
        End If


        script = script & " }"
        ' Polling every 50 ms keeps the hidden fields current, so the position the user scrolled
        ' to is posted on the next postback.
        script = script & " window.setInterval(" & Me.ClientID & "_GetScroll, 50); "

        Page.RegisterStartupScript(UniqueID, "<script language=javascript> " & script & " </script>")

    End Sub

    Protected Overrides Sub Render(ByVal output As System.Web.UI.HtmlTextWriter)

        ' Only the two hidden inputs are written here; the script reaches the page through
        ' RegisterStartupScript in PreRender.
        Me.Controls(1).RenderControl(output)
        Me.Controls(0).RenderControl(output)

    End Sub

    Private Sub SmartScroller_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Forces the posted fields to be read and ViewState defaults to be set during Load, even
        ' when no property or method touched the control earlier.
        EnsureChildControls()
    End Sub


End Class
