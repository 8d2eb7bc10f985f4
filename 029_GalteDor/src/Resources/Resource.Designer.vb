Namespace Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Web.Application.StronglyTypedResourceProxyBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class Resource
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources.Resource", Global.System.Reflection.Assembly.Load("App_GlobalResources"))
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property CANCEL() As String
            Get
                Return ResourceManager.GetString("CANCEL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CLASSIFICATIONSYSTEM() As String
            Get
                Return ResourceManager.GetString("CLASSIFICATIONSYSTEM", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property CLOSE() As String
            Get
                Return ResourceManager.GetString("CLOSE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EIRYHMAA() As String
            Get
                Return ResourceManager.GetString("EIRYHMAA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property en() As String
            Get
                Return ResourceManager.GetString("en", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00001() As String
            Get
                Return ResourceManager.GetString("ERR00001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00002() As String
            Get
                Return ResourceManager.GetString("ERR00002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00003() As String
            Get
                Return ResourceManager.GetString("ERR00003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00004() As String
            Get
                Return ResourceManager.GetString("ERR00004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00005() As String
            Get
                Return ResourceManager.GetString("ERR00005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00006() As String
            Get
                Return ResourceManager.GetString("ERR00006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00007() As String
            Get
                Return ResourceManager.GetString("ERR00007", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00008() As String
            Get
                Return ResourceManager.GetString("ERR00008", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00009() As String
            Get
                Return ResourceManager.GetString("ERR00009", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00011() As String
            Get
                Return ResourceManager.GetString("ERR00011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00012() As String
            Get
                Return ResourceManager.GetString("ERR00012", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00013() As String
            Get
                Return ResourceManager.GetString("ERR00013", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00014() As String
            Get
                Return ResourceManager.GetString("ERR00014", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00015() As String
            Get
                Return ResourceManager.GetString("ERR00015", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00016() As String
            Get
                Return ResourceManager.GetString("ERR00016", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00017() As String
            Get
                Return ResourceManager.GetString("ERR00017", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00018() As String
            Get
                Return ResourceManager.GetString("ERR00018", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00019() As String
            Get
                Return ResourceManager.GetString("ERR00019", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00020() As String
            Get
                Return ResourceManager.GetString("ERR00020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00021() As String
            Get
                Return ResourceManager.GetString("ERR00021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00022() As String
            Get
                Return ResourceManager.GetString("ERR00022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ERR00023() As String
            Get
                Return ResourceManager.GetString("ERR00023", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property fi() As String
            Get
                Return ResourceManager.GetString("fi", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LIBRARYTYPE_BUDGET() As String
            Get
                Return ResourceManager.GetString("LIBRARYTYPE_BUDGET", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LIBRARYTYPE_PROCUREMENT() As String
            Get
                Return ResourceManager.GetString("LIBRARYTYPE_PROCUREMENT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LIBRARYTYPE_SCHEDULE() As String
            Get
                Return ResourceManager.GetString("LIBRARYTYPE_SCHEDULE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PROJECTS() As String
            Get
                Return ResourceManager.GetString("PROJECTS", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SYSINFOTITLE() As String
            Get
                Return ResourceManager.GetString("SYSINFOTITLE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SYSTEMADMINISTRATION() As String
            Get
                Return ResourceManager.GetString("SYSTEMADMINISTRATION", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SYSTEMINFORMATION() As String
            Get
                Return ResourceManager.GetString("SYSTEMINFORMATION", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TITLE() As String
            Get
                Return ResourceManager.GetString("TITLE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00001() As String
            Get
                Return ResourceManager.GetString("VIE00001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00002() As String
            Get
                Return ResourceManager.GetString("VIE00002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00008() As String
            Get
                Return ResourceManager.GetString("VIE00008", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00009() As String
            Get
                Return ResourceManager.GetString("VIE00009", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00010() As String
            Get
                Return ResourceManager.GetString("VIE00010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00011() As String
            Get
                Return ResourceManager.GetString("VIE00011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00012() As String
            Get
                Return ResourceManager.GetString("VIE00012", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00013() As String
            Get
                Return ResourceManager.GetString("VIE00013", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00014() As String
            Get
                Return ResourceManager.GetString("VIE00014", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00015() As String
            Get
                Return ResourceManager.GetString("VIE00015", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00016() As String
            Get
                Return ResourceManager.GetString("VIE00016", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00017() As String
            Get
                Return ResourceManager.GetString("VIE00017", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00018() As String
            Get
                Return ResourceManager.GetString("VIE00018", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00019() As String
            Get
                Return ResourceManager.GetString("VIE00019", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00020() As String
            Get
                Return ResourceManager.GetString("VIE00020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00021() As String
            Get
                Return ResourceManager.GetString("VIE00021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00023() As String
            Get
                Return ResourceManager.GetString("VIE00023", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00025() As String
            Get
                Return ResourceManager.GetString("VIE00025", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00026() As String
            Get
                Return ResourceManager.GetString("VIE00026", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00027() As String
            Get
                Return ResourceManager.GetString("VIE00027", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00028() As String
            Get
                Return ResourceManager.GetString("VIE00028", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00029() As String
            Get
                Return ResourceManager.GetString("VIE00029", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00030() As String
            Get
                Return ResourceManager.GetString("VIE00030", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00031() As String
            Get
                Return ResourceManager.GetString("VIE00031", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00032() As String
            Get
                Return ResourceManager.GetString("VIE00032", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00033() As String
            Get
                Return ResourceManager.GetString("VIE00033", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00034() As String
            Get
                Return ResourceManager.GetString("VIE00034", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00035() As String
            Get
                Return ResourceManager.GetString("VIE00035", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00036() As String
            Get
                Return ResourceManager.GetString("VIE00036", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00039() As String
            Get
                Return ResourceManager.GetString("VIE00039", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00040() As String
            Get
                Return ResourceManager.GetString("VIE00040", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00041() As String
            Get
                Return ResourceManager.GetString("VIE00041", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00042() As String
            Get
                Return ResourceManager.GetString("VIE00042", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00043() As String
            Get
                Return ResourceManager.GetString("VIE00043", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00050() As String
            Get
                Return ResourceManager.GetString("VIE00050", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00051() As String
            Get
                Return ResourceManager.GetString("VIE00051", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00052() As String
            Get
                Return ResourceManager.GetString("VIE00052", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00053() As String
            Get
                Return ResourceManager.GetString("VIE00053", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00054() As String
            Get
                Return ResourceManager.GetString("VIE00054", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00055() As String
            Get
                Return ResourceManager.GetString("VIE00055", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00056() As String
            Get
                Return ResourceManager.GetString("VIE00056", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00057() As String
            Get
                Return ResourceManager.GetString("VIE00057", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00058() As String
            Get
                Return ResourceManager.GetString("VIE00058", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00059() As String
            Get
                Return ResourceManager.GetString("VIE00059", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00060() As String
            Get
                Return ResourceManager.GetString("VIE00060", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00061() As String
            Get
                Return ResourceManager.GetString("VIE00061", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00062() As String
            Get
                Return ResourceManager.GetString("VIE00062", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00063() As String
            Get
                Return ResourceManager.GetString("VIE00063", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00064() As String
            Get
                Return ResourceManager.GetString("VIE00064", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00065() As String
            Get
                Return ResourceManager.GetString("VIE00065", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00066() As String
            Get
                Return ResourceManager.GetString("VIE00066", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00067() As String
            Get
                Return ResourceManager.GetString("VIE00067", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00068() As String
            Get
                Return ResourceManager.GetString("VIE00068", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00069() As String
            Get
                Return ResourceManager.GetString("VIE00069", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00070() As String
            Get
                Return ResourceManager.GetString("VIE00070", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00071() As String
            Get
                Return ResourceManager.GetString("VIE00071", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00073() As String
            Get
                Return ResourceManager.GetString("VIE00073", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00074() As String
            Get
                Return ResourceManager.GetString("VIE00074", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00075() As String
            Get
                Return ResourceManager.GetString("VIE00075", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00076() As String
            Get
                Return ResourceManager.GetString("VIE00076", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00077() As String
            Get
                Return ResourceManager.GetString("VIE00077", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00078() As String
            Get
                Return ResourceManager.GetString("VIE00078", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00079() As String
            Get
                Return ResourceManager.GetString("VIE00079", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00080() As String
            Get
                Return ResourceManager.GetString("VIE00080", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00081() As String
            Get
                Return ResourceManager.GetString("VIE00081", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00082() As String
            Get
                Return ResourceManager.GetString("VIE00082", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00083() As String
            Get
                Return ResourceManager.GetString("VIE00083", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00084() As String
            Get
                Return ResourceManager.GetString("VIE00084", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00085() As String
            Get
                Return ResourceManager.GetString("VIE00085", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00086() As String
            Get
                Return ResourceManager.GetString("VIE00086", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00087() As String
            Get
                Return ResourceManager.GetString("VIE00087", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00088() As String
            Get
                Return ResourceManager.GetString("VIE00088", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00092() As String
            Get
                Return ResourceManager.GetString("VIE00092", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00093() As String
            Get
                Return ResourceManager.GetString("VIE00093", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00094() As String
            Get
                Return ResourceManager.GetString("VIE00094", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00095() As String
            Get
                Return ResourceManager.GetString("VIE00095", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00096() As String
            Get
                Return ResourceManager.GetString("VIE00096", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00097() As String
            Get
                Return ResourceManager.GetString("VIE00097", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00098() As String
            Get
                Return ResourceManager.GetString("VIE00098", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00099() As String
            Get
                Return ResourceManager.GetString("VIE00099", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00100() As String
            Get
                Return ResourceManager.GetString("VIE00100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00101() As String
            Get
                Return ResourceManager.GetString("VIE00101", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00102() As String
            Get
                Return ResourceManager.GetString("VIE00102", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00103() As String
            Get
                Return ResourceManager.GetString("VIE00103", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00104() As String
            Get
                Return ResourceManager.GetString("VIE00104", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00105() As String
            Get
                Return ResourceManager.GetString("VIE00105", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00106() As String
            Get
                Return ResourceManager.GetString("VIE00106", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00107() As String
            Get
                Return ResourceManager.GetString("VIE00107", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00108() As String
            Get
                Return ResourceManager.GetString("VIE00108", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00109() As String
            Get
                Return ResourceManager.GetString("VIE00109", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00110() As String
            Get
                Return ResourceManager.GetString("VIE00110", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00111() As String
            Get
                Return ResourceManager.GetString("VIE00111", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00112() As String
            Get
                Return ResourceManager.GetString("VIE00112", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00113() As String
            Get
                Return ResourceManager.GetString("VIE00113", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00114() As String
            Get
                Return ResourceManager.GetString("VIE00114", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00116() As String
            Get
                Return ResourceManager.GetString("VIE00116", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00117() As String
            Get
                Return ResourceManager.GetString("VIE00117", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00118() As String
            Get
                Return ResourceManager.GetString("VIE00118", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00119() As String
            Get
                Return ResourceManager.GetString("VIE00119", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00120() As String
            Get
                Return ResourceManager.GetString("VIE00120", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00121() As String
            Get
                Return ResourceManager.GetString("VIE00121", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00122() As String
            Get
                Return ResourceManager.GetString("VIE00122", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00123() As String
            Get
                Return ResourceManager.GetString("VIE00123", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00124() As String
            Get
                Return ResourceManager.GetString("VIE00124", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00125() As String
            Get
                Return ResourceManager.GetString("VIE00125", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00126() As String
            Get
                Return ResourceManager.GetString("VIE00126", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00127() As String
            Get
                Return ResourceManager.GetString("VIE00127", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00128() As String
            Get
                Return ResourceManager.GetString("VIE00128", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00129() As String
            Get
                Return ResourceManager.GetString("VIE00129", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00130() As String
            Get
                Return ResourceManager.GetString("VIE00130", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00131() As String
            Get
                Return ResourceManager.GetString("VIE00131", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00132() As String
            Get
                Return ResourceManager.GetString("VIE00132", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00133() As String
            Get
                Return ResourceManager.GetString("VIE00133", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00134() As String
            Get
                Return ResourceManager.GetString("VIE00134", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00135() As String
            Get
                Return ResourceManager.GetString("VIE00135", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00136() As String
            Get
                Return ResourceManager.GetString("VIE00136", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00137() As String
            Get
                Return ResourceManager.GetString("VIE00137", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00138() As String
            Get
                Return ResourceManager.GetString("VIE00138", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00139() As String
            Get
                Return ResourceManager.GetString("VIE00139", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00140() As String
            Get
                Return ResourceManager.GetString("VIE00140", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00141() As String
            Get
                Return ResourceManager.GetString("VIE00141", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00142() As String
            Get
                Return ResourceManager.GetString("VIE00142", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00143() As String
            Get
                Return ResourceManager.GetString("VIE00143", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00144() As String
            Get
                Return ResourceManager.GetString("VIE00144", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00145() As String
            Get
                Return ResourceManager.GetString("VIE00145", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00146() As String
            Get
                Return ResourceManager.GetString("VIE00146", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00147() As String
            Get
                Return ResourceManager.GetString("VIE00147", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00148() As String
            Get
                Return ResourceManager.GetString("VIE00148", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00149() As String
            Get
                Return ResourceManager.GetString("VIE00149", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00150() As String
            Get
                Return ResourceManager.GetString("VIE00150", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00151() As String
            Get
                Return ResourceManager.GetString("VIE00151", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00152() As String
            Get
                Return ResourceManager.GetString("VIE00152", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00153() As String
            Get
                Return ResourceManager.GetString("VIE00153", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00154() As String
            Get
                Return ResourceManager.GetString("VIE00154", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00155() As String
            Get
                Return ResourceManager.GetString("VIE00155", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00156() As String
            Get
                Return ResourceManager.GetString("VIE00156", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00157() As String
            Get
                Return ResourceManager.GetString("VIE00157", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00158() As String
            Get
                Return ResourceManager.GetString("VIE00158", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00159() As String
            Get
                Return ResourceManager.GetString("VIE00159", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00160() As String
            Get
                Return ResourceManager.GetString("VIE00160", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00161() As String
            Get
                Return ResourceManager.GetString("VIE00161", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00162() As String
            Get
                Return ResourceManager.GetString("VIE00162", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00163() As String
            Get
                Return ResourceManager.GetString("VIE00163", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00164() As String
            Get
                Return ResourceManager.GetString("VIE00164", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00165() As String
            Get
                Return ResourceManager.GetString("VIE00165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00166() As String
            Get
                Return ResourceManager.GetString("VIE00166", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00167() As String
            Get
                Return ResourceManager.GetString("VIE00167", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00168() As String
            Get
                Return ResourceManager.GetString("VIE00168", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00169() As String
            Get
                Return ResourceManager.GetString("VIE00169", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00170() As String
            Get
                Return ResourceManager.GetString("VIE00170", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00171() As String
            Get
                Return ResourceManager.GetString("VIE00171", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00172() As String
            Get
                Return ResourceManager.GetString("VIE00172", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00173() As String
            Get
                Return ResourceManager.GetString("VIE00173", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00174() As String
            Get
                Return ResourceManager.GetString("VIE00174", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00175() As String
            Get
                Return ResourceManager.GetString("VIE00175", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00176() As String
            Get
                Return ResourceManager.GetString("VIE00176", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00177() As String
            Get
                Return ResourceManager.GetString("VIE00177", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00178() As String
            Get
                Return ResourceManager.GetString("VIE00178", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00179() As String
            Get
                Return ResourceManager.GetString("VIE00179", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00180() As String
            Get
                Return ResourceManager.GetString("VIE00180", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00181() As String
            Get
                Return ResourceManager.GetString("VIE00181", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00182() As String
            Get
                Return ResourceManager.GetString("VIE00182", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00183() As String
            Get
                Return ResourceManager.GetString("VIE00183", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00184() As String
            Get
                Return ResourceManager.GetString("VIE00184", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00185() As String
            Get
                Return ResourceManager.GetString("VIE00185", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00186() As String
            Get
                Return ResourceManager.GetString("VIE00186", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00187() As String
            Get
                Return ResourceManager.GetString("VIE00187", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00188() As String
            Get
                Return ResourceManager.GetString("VIE00188", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00189() As String
            Get
                Return ResourceManager.GetString("VIE00189", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00190() As String
            Get
                Return ResourceManager.GetString("VIE00190", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00191() As String
            Get
                Return ResourceManager.GetString("VIE00191", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00192() As String
            Get
                Return ResourceManager.GetString("VIE00192", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00193() As String
            Get
                Return ResourceManager.GetString("VIE00193", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00194() As String
            Get
                Return ResourceManager.GetString("VIE00194", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00195() As String
            Get
                Return ResourceManager.GetString("VIE00195", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00196() As String
            Get
                Return ResourceManager.GetString("VIE00196", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00197() As String
            Get
                Return ResourceManager.GetString("VIE00197", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00198() As String
            Get
                Return ResourceManager.GetString("VIE00198", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00199() As String
            Get
                Return ResourceManager.GetString("VIE00199", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00200() As String
            Get
                Return ResourceManager.GetString("VIE00200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00201() As String
            Get
                Return ResourceManager.GetString("VIE00201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00202() As String
            Get
                Return ResourceManager.GetString("VIE00202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00203() As String
            Get
                Return ResourceManager.GetString("VIE00203", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00204() As String
            Get
                Return ResourceManager.GetString("VIE00204", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00205() As String
            Get
                Return ResourceManager.GetString("VIE00205", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00206() As String
            Get
                Return ResourceManager.GetString("VIE00206", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00207() As String
            Get
                Return ResourceManager.GetString("VIE00207", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00208() As String
            Get
                Return ResourceManager.GetString("VIE00208", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00209() As String
            Get
                Return ResourceManager.GetString("VIE00209", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00210() As String
            Get
                Return ResourceManager.GetString("VIE00210", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00211() As String
            Get
                Return ResourceManager.GetString("VIE00211", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00212() As String
            Get
                Return ResourceManager.GetString("VIE00212", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00213() As String
            Get
                Return ResourceManager.GetString("VIE00213", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00214() As String
            Get
                Return ResourceManager.GetString("VIE00214", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00215() As String
            Get
                Return ResourceManager.GetString("VIE00215", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00216() As String
            Get
                Return ResourceManager.GetString("VIE00216", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00217() As String
            Get
                Return ResourceManager.GetString("VIE00217", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00220() As String
            Get
                Return ResourceManager.GetString("VIE00220", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00221() As String
            Get
                Return ResourceManager.GetString("VIE00221", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00222() As String
            Get
                Return ResourceManager.GetString("VIE00222", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00240() As String
            Get
                Return ResourceManager.GetString("VIE00240", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00241() As String
            Get
                Return ResourceManager.GetString("VIE00241", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00242() As String
            Get
                Return ResourceManager.GetString("VIE00242", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00243() As String
            Get
                Return ResourceManager.GetString("VIE00243", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00244() As String
            Get
                Return ResourceManager.GetString("VIE00244", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00245() As String
            Get
                Return ResourceManager.GetString("VIE00245", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00246() As String
            Get
                Return ResourceManager.GetString("VIE00246", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00247() As String
            Get
                Return ResourceManager.GetString("VIE00247", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00248() As String
            Get
                Return ResourceManager.GetString("VIE00248", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00249() As String
            Get
                Return ResourceManager.GetString("VIE00249", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00250() As String
            Get
                Return ResourceManager.GetString("VIE00250", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00251() As String
            Get
                Return ResourceManager.GetString("VIE00251", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00252() As String
            Get
                Return ResourceManager.GetString("VIE00252", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00253() As String
            Get
                Return ResourceManager.GetString("VIE00253", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00254() As String
            Get
                Return ResourceManager.GetString("VIE00254", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00255() As String
            Get
                Return ResourceManager.GetString("VIE00255", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00256() As String
            Get
                Return ResourceManager.GetString("VIE00256", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00257() As String
            Get
                Return ResourceManager.GetString("VIE00257", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00258() As String
            Get
                Return ResourceManager.GetString("VIE00258", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00259() As String
            Get
                Return ResourceManager.GetString("VIE00259", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00260() As String
            Get
                Return ResourceManager.GetString("VIE00260", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00261() As String
            Get
                Return ResourceManager.GetString("VIE00261", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00262() As String
            Get
                Return ResourceManager.GetString("VIE00262", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00263() As String
            Get
                Return ResourceManager.GetString("VIE00263", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00264() As String
            Get
                Return ResourceManager.GetString("VIE00264", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00265() As String
            Get
                Return ResourceManager.GetString("VIE00265", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00266() As String
            Get
                Return ResourceManager.GetString("VIE00266", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00267() As String
            Get
                Return ResourceManager.GetString("VIE00267", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00268() As String
            Get
                Return ResourceManager.GetString("VIE00268", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00269() As String
            Get
                Return ResourceManager.GetString("VIE00269", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00270() As String
            Get
                Return ResourceManager.GetString("VIE00270", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00271() As String
            Get
                Return ResourceManager.GetString("VIE00271", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00272() As String
            Get
                Return ResourceManager.GetString("VIE00272", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00273() As String
            Get
                Return ResourceManager.GetString("VIE00273", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00274() As String
            Get
                Return ResourceManager.GetString("VIE00274", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00275() As String
            Get
                Return ResourceManager.GetString("VIE00275", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00277() As String
            Get
                Return ResourceManager.GetString("VIE00277", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00278() As String
            Get
                Return ResourceManager.GetString("VIE00278", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00279() As String
            Get
                Return ResourceManager.GetString("VIE00279", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00280() As String
            Get
                Return ResourceManager.GetString("VIE00280", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00281() As String
            Get
                Return ResourceManager.GetString("VIE00281", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00282() As String
            Get
                Return ResourceManager.GetString("VIE00282", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00283() As String
            Get
                Return ResourceManager.GetString("VIE00283", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00284() As String
            Get
                Return ResourceManager.GetString("VIE00284", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00285() As String
            Get
                Return ResourceManager.GetString("VIE00285", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00286() As String
            Get
                Return ResourceManager.GetString("VIE00286", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00287() As String
            Get
                Return ResourceManager.GetString("VIE00287", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00288() As String
            Get
                Return ResourceManager.GetString("VIE00288", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00290() As String
            Get
                Return ResourceManager.GetString("VIE00290", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00291() As String
            Get
                Return ResourceManager.GetString("VIE00291", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00292() As String
            Get
                Return ResourceManager.GetString("VIE00292", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00293() As String
            Get
                Return ResourceManager.GetString("VIE00293", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00294() As String
            Get
                Return ResourceManager.GetString("VIE00294", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00295() As String
            Get
                Return ResourceManager.GetString("VIE00295", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00296() As String
            Get
                Return ResourceManager.GetString("VIE00296", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00297() As String
            Get
                Return ResourceManager.GetString("VIE00297", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00298() As String
            Get
                Return ResourceManager.GetString("VIE00298", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00299() As String
            Get
                Return ResourceManager.GetString("VIE00299", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00300() As String
            Get
                Return ResourceManager.GetString("VIE00300", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00301() As String
            Get
                Return ResourceManager.GetString("VIE00301", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00302() As String
            Get
                Return ResourceManager.GetString("VIE00302", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00303() As String
            Get
                Return ResourceManager.GetString("VIE00303", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00304() As String
            Get
                Return ResourceManager.GetString("VIE00304", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00305() As String
            Get
                Return ResourceManager.GetString("VIE00305", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00306() As String
            Get
                Return ResourceManager.GetString("VIE00306", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00307() As String
            Get
                Return ResourceManager.GetString("VIE00307", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00308() As String
            Get
                Return ResourceManager.GetString("VIE00308", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00309() As String
            Get
                Return ResourceManager.GetString("VIE00309", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00310() As String
            Get
                Return ResourceManager.GetString("VIE00310", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00311() As String
            Get
                Return ResourceManager.GetString("VIE00311", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00312() As String
            Get
                Return ResourceManager.GetString("VIE00312", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00313() As String
            Get
                Return ResourceManager.GetString("VIE00313", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00314() As String
            Get
                Return ResourceManager.GetString("VIE00314", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00315() As String
            Get
                Return ResourceManager.GetString("VIE00315", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00316() As String
            Get
                Return ResourceManager.GetString("VIE00316", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00319() As String
            Get
                Return ResourceManager.GetString("VIE00319", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00320() As String
            Get
                Return ResourceManager.GetString("VIE00320", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00321() As String
            Get
                Return ResourceManager.GetString("VIE00321", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00322() As String
            Get
                Return ResourceManager.GetString("VIE00322", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00323() As String
            Get
                Return ResourceManager.GetString("VIE00323", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00333() As String
            Get
                Return ResourceManager.GetString("VIE00333", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00334() As String
            Get
                Return ResourceManager.GetString("VIE00334", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00335() As String
            Get
                Return ResourceManager.GetString("VIE00335", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00336() As String
            Get
                Return ResourceManager.GetString("VIE00336", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00337() As String
            Get
                Return ResourceManager.GetString("VIE00337", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00338() As String
            Get
                Return ResourceManager.GetString("VIE00338", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00339() As String
            Get
                Return ResourceManager.GetString("VIE00339", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00340() As String
            Get
                Return ResourceManager.GetString("VIE00340", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00341() As String
            Get
                Return ResourceManager.GetString("VIE00341", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00342() As String
            Get
                Return ResourceManager.GetString("VIE00342", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00343() As String
            Get
                Return ResourceManager.GetString("VIE00343", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00344() As String
            Get
                Return ResourceManager.GetString("VIE00344", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00345() As String
            Get
                Return ResourceManager.GetString("VIE00345", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00346() As String
            Get
                Return ResourceManager.GetString("VIE00346", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00347() As String
            Get
                Return ResourceManager.GetString("VIE00347", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00348() As String
            Get
                Return ResourceManager.GetString("VIE00348", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00349() As String
            Get
                Return ResourceManager.GetString("VIE00349", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00350() As String
            Get
                Return ResourceManager.GetString("VIE00350", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00351() As String
            Get
                Return ResourceManager.GetString("VIE00351", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00352() As String
            Get
                Return ResourceManager.GetString("VIE00352", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00353() As String
            Get
                Return ResourceManager.GetString("VIE00353", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00354() As String
            Get
                Return ResourceManager.GetString("VIE00354", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00355() As String
            Get
                Return ResourceManager.GetString("VIE00355", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00356() As String
            Get
                Return ResourceManager.GetString("VIE00356", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00357() As String
            Get
                Return ResourceManager.GetString("VIE00357", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00358() As String
            Get
                Return ResourceManager.GetString("VIE00358", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00359() As String
            Get
                Return ResourceManager.GetString("VIE00359", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00360() As String
            Get
                Return ResourceManager.GetString("VIE00360", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00361() As String
            Get
                Return ResourceManager.GetString("VIE00361", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00362() As String
            Get
                Return ResourceManager.GetString("VIE00362", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00363() As String
            Get
                Return ResourceManager.GetString("VIE00363", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00364() As String
            Get
                Return ResourceManager.GetString("VIE00364", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00365() As String
            Get
                Return ResourceManager.GetString("VIE00365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00366() As String
            Get
                Return ResourceManager.GetString("VIE00366", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00367() As String
            Get
                Return ResourceManager.GetString("VIE00367", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00368() As String
            Get
                Return ResourceManager.GetString("VIE00368", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00369() As String
            Get
                Return ResourceManager.GetString("VIE00369", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00370() As String
            Get
                Return ResourceManager.GetString("VIE00370", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00371() As String
            Get
                Return ResourceManager.GetString("VIE00371", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00372() As String
            Get
                Return ResourceManager.GetString("VIE00372", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00373() As String
            Get
                Return ResourceManager.GetString("VIE00373", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00374() As String
            Get
                Return ResourceManager.GetString("VIE00374", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00375() As String
            Get
                Return ResourceManager.GetString("VIE00375", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00376() As String
            Get
                Return ResourceManager.GetString("VIE00376", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00377() As String
            Get
                Return ResourceManager.GetString("VIE00377", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00378() As String
            Get
                Return ResourceManager.GetString("VIE00378", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00379() As String
            Get
                Return ResourceManager.GetString("VIE00379", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00380() As String
            Get
                Return ResourceManager.GetString("VIE00380", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00381() As String
            Get
                Return ResourceManager.GetString("VIE00381", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00382() As String
            Get
                Return ResourceManager.GetString("VIE00382", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00383() As String
            Get
                Return ResourceManager.GetString("VIE00383", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00384() As String
            Get
                Return ResourceManager.GetString("VIE00384", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00385() As String
            Get
                Return ResourceManager.GetString("VIE00385", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00386() As String
            Get
                Return ResourceManager.GetString("VIE00386", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00387() As String
            Get
                Return ResourceManager.GetString("VIE00387", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00388() As String
            Get
                Return ResourceManager.GetString("VIE00388", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00389() As String
            Get
                Return ResourceManager.GetString("VIE00389", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00390() As String
            Get
                Return ResourceManager.GetString("VIE00390", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00391() As String
            Get
                Return ResourceManager.GetString("VIE00391", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00392() As String
            Get
                Return ResourceManager.GetString("VIE00392", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00393() As String
            Get
                Return ResourceManager.GetString("VIE00393", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00394() As String
            Get
                Return ResourceManager.GetString("VIE00394", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00395() As String
            Get
                Return ResourceManager.GetString("VIE00395", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00396() As String
            Get
                Return ResourceManager.GetString("VIE00396", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00397() As String
            Get
                Return ResourceManager.GetString("VIE00397", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00398() As String
            Get
                Return ResourceManager.GetString("VIE00398", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00399() As String
            Get
                Return ResourceManager.GetString("VIE00399", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00400() As String
            Get
                Return ResourceManager.GetString("VIE00400", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00401() As String
            Get
                Return ResourceManager.GetString("VIE00401", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00402() As String
            Get
                Return ResourceManager.GetString("VIE00402", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00403() As String
            Get
                Return ResourceManager.GetString("VIE00403", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00404() As String
            Get
                Return ResourceManager.GetString("VIE00404", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00405() As String
            Get
                Return ResourceManager.GetString("VIE00405", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00406() As String
            Get
                Return ResourceManager.GetString("VIE00406", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00407() As String
            Get
                Return ResourceManager.GetString("VIE00407", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00408() As String
            Get
                Return ResourceManager.GetString("VIE00408", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00409() As String
            Get
                Return ResourceManager.GetString("VIE00409", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00410() As String
            Get
                Return ResourceManager.GetString("VIE00410", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00411() As String
            Get
                Return ResourceManager.GetString("VIE00411", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00412() As String
            Get
                Return ResourceManager.GetString("VIE00412", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00413() As String
            Get
                Return ResourceManager.GetString("VIE00413", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00414() As String
            Get
                Return ResourceManager.GetString("VIE00414", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00415() As String
            Get
                Return ResourceManager.GetString("VIE00415", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00416() As String
            Get
                Return ResourceManager.GetString("VIE00416", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00417() As String
            Get
                Return ResourceManager.GetString("VIE00417", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00418() As String
            Get
                Return ResourceManager.GetString("VIE00418", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property VIE00419() As String
            Get
                Return ResourceManager.GetString("VIE00419", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
