' Builds image locations for the user interface by joining a configurable folder prefix to fixed
' relative file names. Most instance functions read the prefix at call time, so ImageDir has to be
' set before they are used; changing it later affects every later call. The shared menu functions
' and the public constants return bare file names with no prefix, so the caller has to supply the
' folder for those. ReturnFormHeadingImage chooses among the small heading images according to a
' heading value.
Option Strict Off

Imports DRAROVOUtils
Namespace Admin
Public Class clsUIImagePath

    ''' <summary>
    ''' Starts as Nothing, and VB's &amp; operator treats Nothing as an empty string, so an unset
    ''' prefix gives the bare relative path. No separator is added, so the value needs a trailing
    ''' slash: "img/" gives "img/Grid/clock.gif", but "img" gives "imgGrid/clock.gif".
    ''' </summary>
    Private prImageDir As String = Nothing

    ''' <summary>
    ''' These are bare file names with no folder. The same names appear under HeadingImages in
    ''' Image2General, Image2CostEstimating and Image2ConstructionPlanning.
    ''' </summary>
    Public Const ImageMenuGeneral As String = "general.png"
    Public Const ImageMenuCostEstimating As String = "cost_estimating.png"
    Public Const ImageMenuConstructionPlanning As String = "construction_planning.png"

    ''' <summary>
    ''' With no explicit values, the members are numbered 0, 1 and 2 in the order they are declared.
    ''' </summary>
    Public Enum pnuImageButtonState
        pniImageButtonStateNormal
        pniImageButtonStateDisable
        pniImageButtonStateSelected
    End Enum

    ''' <summary>
    ''' Stores the value exactly as given, with no check or normalisation, and nothing is cached.
    ''' The prefix is applied only when each path function runs.
    ''' </summary>
    Public Property ImageDir() As String
        Get
            Return prImageDir
        End Get
        Set(ByVal Value As String)
            prImageDir = Value
        End Set
    End Property

    Public Function ImageClock() As String
        Return ImageDir & "Grid/clock.gif"
    End Function

    Public Function ImageCheckOn() As String
        Return ImageDir & "Grid/check01.gif"
    End Function

    ''' <summary>
    ''' The off image uses a .bmp file while the matching on image uses .gif, so the two paths
    ''' differ in extension as well as in name.
    ''' </summary>
    Public Function ImageCheckOff() As String
        Return ImageDir & "Grid/chkoff4.bmp"
    End Function

    ''' <summary>
    ''' These names differ only in letter case from the ones returned by ImageButtonHeaderCheckOn
    ''' and ImageButtonHeaderCheckOff. Whether both pairs reach the same files depends on whether
    ''' the file system or web server is case sensitive.
    ''' </summary>
    Public Function ImageCheckBoxOn() As String
        Return ImageDir & "checkbox_selected.gif"
    End Function

    Public Function ImageCheckBoxOff() As String
        Return ImageDir & "checkbox.gif"
    End Function

    Public Function ImageWhiteCheckBoxOn() As String
        Return ImageDir & "checkbox_selected_white.gif"
    End Function

    Public Function ImageWhiteCheckBoxOff() As String
        Return ImageDir & "checkbox_white.gif"
    End Function

    Public Function ImageWhiteCheckBoxOnDisabled() As String
        Return ImageDir & "checkbox_selected_white_Disabled.gif"
    End Function

    Public Function ImageWhiteCheckBoxOffDisabled() As String
        Return ImageDir & "checkbox_white_Disabled.gif"
    End Function

    Public Function ImageOptionOn() As String
        Return ImageDir & "OptionOn.gif"
    End Function

    Public Function ImageOptionOff() As String
        Return ImageDir & "OptionOff.gif"
    End Function

    ''' <summary>
    ''' In each normal and mouse-over pair, the hover file carries a "02" suffix. The normal file
    ''' has either no suffix or "01".
    ''' </summary>
    Public Function ImageButtonSelect() As String
        Return ImageDir & "folder_view.gif"
    End Function

    Public Function ImageButtonSelect_Mouseover() As String
        Return ImageDir & "folder_view02.gif"
    End Function

    Public Function ImageAluekertoimetNayta() As String
        Return ImageDir & "Grid/calculator.gif"
    End Function

    Public Function ImageAluekertoimetNayta_MouseOver() As String
        Return ImageDir & "Grid/calculator02.gif"
    End Function


    Public Function ImageButtonSort() As String
        Return ImageDir & "Grid/nuolet01.gif"
    End Function

    Public Function ImageButtonSort_MouseOver() As String
        Return ImageDir & "Grid/nuolet02.gif"
    End Function

    Public Function ImageHeader1() As String
        Return ImageDir & "Header1_bg.gif"
    End Function

    Public Function ImageButtonEdit() As String
        Return ImageDir & "Grid/edit01.gif"
    End Function

    Public Function ImageButtonEdit_MouseOver() As String
        Return ImageDir & "Grid/edit02.gif"
    End Function

    Public Function ImageButtonDelete() As String
        Return ImageDir & "Grid/delete01.gif"
    End Function

    Public Function ImageButtonDelete_MouseOver() As String
        Return ImageDir & "Grid/delete02.gif"
    End Function

    Public Function ImageButtonHeaderCheckOn() As String
        Return ImageDir & "CheckBox_Selected.gif"
    End Function

    Public Function ImageButtonHeaderCheckOff() As String
        Return ImageDir & "CheckBox.gif"
    End Function

    Public Function ImagePerusAsetukset() As String
        Return ImageDir & "PerusAsetukset.gif"
    End Function

    Public Function ImagePikavalinta() As String
        Return ImageDir & "Menu.gif"
    End Function

    ''' <summary>
    ''' The log-out and help images sit in HeaderImages, while ImageLogo and ImageControlPanel use
    ''' the separate HeadingImages folder.
    ''' </summary>
    Public Function ImageLogOut() As String
        Return ImageDir & "HeaderImages/Delete01.gif"
    End Function

    Public Function ImageLogOut_MouseOver() As String
        Return ImageDir & "HeaderImages/Delete02.gif"
    End Function

    Public Function ImageLogo() As String
        Return ImageDir & "HeadingImages/drarovo_server.gif"
    End Function

    Public Function ImageHelp() As String
        Return ImageDir & "HeaderImages/Help01.gif"
    End Function

    Public Function ImageHelp_MouseOver() As String
        Return ImageDir & "HeaderImages/Help02.gif"
    End Function

    Public Function ImageControlPanel() As String
        Return ImageDir & "HeadingImages/Hyvaksy.gif"
    End Function

    ''' <summary>
    ''' Any heading value other than the three listed returns the empty string. For example,
    ''' eniClassificationSystems with ImageDir "img/" gives "img/HeadingImages_Small/book_blue.jpg",
    ''' and eniProjects gives the small index.jpg image.
    ''' </summary>
    Public Function ReturnFormHeadingImage(ByVal vMainHeading As clsBtyypit.pnuMainHeading) As String
        ReturnFormHeadingImage = ""
        Select Case vMainHeading
            Case clsBtyypit.pnuMainHeading.eniSystemAdministration
                ReturnFormHeadingImage = Image2KayttoOikeudet_Small()
            Case clsBtyypit.pnuMainHeading.eniClassificationSystems
                ReturnFormHeadingImage = Image2Nimikkeisto_Small()
            Case clsBtyypit.pnuMainHeading.eniProjects
                ReturnFormHeadingImage = Image2Luokittelut_Small()
        End Select
    End Function


#Region "NewHeadingImages"
    ''' <summary>
    ''' Each full-size heading image in HeadingImages has a _Small counterpart in
    ''' HeadingImages_Small with the same file name.
    ''' </summary>
    Public Function Image2Luokittelut() As String
        Return ImageDir & "HeadingImages/index.jpg"
    End Function

    Public Function Image2Luokittelut_Small() As String
        Return ImageDir & "HeadingImages_Small/index.jpg"
    End Function

    ''' <summary>
    ''' Shared functions need no instance and never apply ImageDir. They return bare menu file
    ''' names, using "01" for normal and "02" for hover.
    ''' </summary>
    Public Shared Function ImageMenuLuokittelut() As String
        Return "index01.gif"
    End Function

    Public Shared Function ImageMenuLuokittelut_Hover() As String
        Return "index02.gif"
    End Function

    Public Function Image2Nimikkeisto() As String
        Return ImageDir & "HeadingImages/book_blue.jpg"
    End Function

    Public Function Image2Nimikkeisto_Small() As String
        Return ImageDir & "HeadingImages_Small/book_blue.jpg"
    End Function

    Public Shared Function ImageMenuNimikkeisto() As String
        Return "book_blue01.gif"
    End Function

    Public Shared Function ImageMenuNimikkeisto_Hover() As String
        Return "book_blue02.gif"
    End Function

    Public Function Image2Tuoterakenteet() As String
        Return ImageDir & "HeadingImages/brickwall.jpg"
    End Function

    Public Function Image2Tuoterakenteet_Small() As String
        Return ImageDir & "HeadingImages_Small/brickwall.jpg"
    End Function

    ''' <summary>
    ''' These three have no _Small variant, so ReturnFormHeadingImage cannot return them.
    ''' </summary>
    Public Function Image2General() As String
        Return ImageDir & "HeadingImages/general.png"
    End Function

    Public Function Image2CostEstimating() As String
        Return ImageDir & "HeadingImages/cost_estimating.png"
    End Function

    Public Function Image2ConstructionPlanning() As String
        Return ImageDir & "HeadingImages/construction_planning.png"
    End Function

    Public Function Image2KayttoOikeudet() As String
        Return ImageDir & "HeadingImages/server.jpg"
    End Function

    Public Function Image2KayttoOikeudet_Small() As String
        Return ImageDir & "HeadingImages_Small/server.jpg"
    End Function

    Public Shared Function ImageMenuKayttoOikeudet() As String
        Return "server01.gif"
    End Function

    Public Shared Function ImageMenuKayttoOikeudet_Hover() As String
        Return "server02.gif"
    End Function

    Public Function Image2Osapuolet() As String
        Return ImageDir & "HeadingImages/businessmen.jpg"
    End Function

    Public Function Image2Osapuolet_Small() As String
        Return ImageDir & "HeadingImages_Small/businessmen.jpg"
    End Function

    Public Function Image2Kustannuslaskenta() As String
        Return ImageDir & "HeadingImages/cashier.jpg"
    End Function

    Public Function Image2Kustannuslaskenta_Small() As String
        Return ImageDir & "HeadingImages_Small/cashier.jpg"
    End Function

    ''' <summary>
    ''' The folder and document functions read the backing field directly rather than the property.
    ''' The result is the same because the getter returns the field unchanged.
    ''' </summary>
    Public Function Folder() As String
        Return prImageDir & "Grid/folder.gif"
    End Function

    Public Function Folder_Mouseover() As String
        Return prImageDir & "Grid/folder02.gif"
    End Function

    Public Function FolderClosed() As String
        Return prImageDir & "Grid/folder_closed.gif"
    End Function

    Public Function FolderClosed_Mouseover() As String
        Return prImageDir & "Grid/folder_closed02.gif"
    End Function

    ''' <summary>
    ''' Returns the same path as ImageCheckOn.
    ''' </summary>
    Public Function Mark() As String
        Return prImageDir & "Grid/check01.gif"
    End Function

    Public Function Document() As String
        Return prImageDir & "Grid/Document.gif"
    End Function
#End Region

    ''' <summary>
    ''' ImageMenuUp and ImageMenuDownHover both return "gear02.gif", so the hover image for the down
    ''' state is the same as the up image.
    ''' </summary>
    Public Shared Function ImageMenuDown() As String
        Return "gear01.gif"
    End Function

    Public Shared Function ImageMenuUp() As String
        Return "gear02.gif"
    End Function

    Public Shared Function ImageMenuDownHover() As String
        Return "gear02.gif"
    End Function

End Class
End Namespace
