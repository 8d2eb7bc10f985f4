using System;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;
using System.Reflection;
using System.Drawing;
using System.Drawing.Design;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.GridControls
{
    /// <summary>
    /// Base class used to setup editors that are implemented in a different assembly.  A provider that derives from this
    /// class will perform actions to connect an named editor's assembly and load this editor into the application in place of a built
    /// in editor.
    /// </summary>
    /// <seealso cref="EditorProviderBase"/>
    public abstract class ExternalEditorProvider : EditorProviderBase
    {
        #region Instance Members

        WebControl _editor;

        #endregion Instance Members

        #region Properties

        #region Abstract
        /// <summary>
        /// Gets the name that identifies the editor that exists within the implementing assembly.
        /// </summary>
        /// <value>The type of the editor name.</value>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public abstract string AssemblyName { get; }

        /// <summary>
        /// Gets the assembly qualified name of the assembly for the external editor.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public abstract string QualifiedAssemblyName { get; }

        /// <summary>
        /// Gets the name that identifies an implementing assembly for an external editor that can be used inline of the base column.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public abstract string TypeName { get; }

        #endregion //Abstract
        #endregion //Properties

        #region Methods


        #region Overrides

        /// <summary>
        /// Returns the <see cref="T:System.Web.UI.WebControls.WebControl"/> which is to be used as the editor in the cell or
        /// <seealso cref="T:Infragistics.Web.UI.GridControls.HeaderDropDown"/>
        /// </summary>
        /// <returns>The <see cref="T:System.Web.UI.WebControls.WebControl"/> which is to be used as the editor.</returns>
        /// <remarks>If the dependent assembly can not be successfully loaded, this method will return null.</remarks>
        public override WebControl GetEditor()
        {
            // The loaded editor is cached in _editor and built only once. A failed load leaves
            // _editor null, so every later call runs the whole load sequence again.
            if (_editor == null)
            {
                // Stays null unless one of the two Assembly.Load attempts below succeeds. The code
                // checks for null rather than relying on an exception.
                Assembly asm = null;

                // try to load the assembly with the provided name.
                try
                {
                    // The short AssemblyName is tried first and QualifiedAssemblyName second. Only
                    // FileNotFoundException is swallowed here. Any other load failure, such as a
                    // bad image or a FileLoadException, escapes to the caller.
                    asm = Assembly.Load(this.AssemblyName);
                }   // be somewhat quiet if the assembly can not be found.
                catch (System.IO.FileNotFoundException)
                { }

                // This second attempt runs only when the short name failed. It appends version,
                // culture and public key token so the loader can bind to that exact identity, for
                // example when the assembly is registered by strong name rather than found beside
                // the application.
                if (asm == null)
                {
                    // maybe they gave us a fully qualified name
                    try
                    {
                        // As with the first attempt, only a missing file is tolerated. Other load
                        // errors propagate out of GetEditor.
                        asm = Assembly.Load(this.QualifiedAssemblyName);
                    }   // be somewhat quiet if the assembly can not be found.
                    catch (System.IO.FileNotFoundException)
                    { }
                }

                // if we loaded the assembly successfully, load an instance of the dependent editor provider.
                if (asm != null)
                {

                    // Everything from type lookup through InitializeEditor sits inside a
                    // catch-all, so a missing type, a failing constructor or a throwing
                    // initializer all end quietly.
                    try
                    {
                        // Try to create an instance of the editor.
                        Type t;

                        // TypeName must be namespace-qualified, because Assembly.GetType with a
                        // single string argument returns null for an unknown name instead of
                        // throwing.
                        t = asm.GetType(this.TypeName);

                        // A type that exists but does not derive from WebControl yields null
                        // through the "as" cast. That leaves _editor null, so the next call
                        // retries. _editor is assigned before InitializeEditor runs, so if the
                        // initializer throws, the partly set-up editor stays cached and is
                        // returned from then on.
                        if (t != null)
                            _editor = Activator.CreateInstance(t) as WebControl;

                        // If we have a valid editor, initialize it.
                        if (_editor != null)
                            InitializeEditor();
                    }   // be somewhat quiet if there are any load problems.
                    catch (Exception) { } 
                }
            }

            // Null here means the editor is not available: the assembly or type was not found, or
            // the created object is not a WebControl.
            return _editor;
        }

        #endregion //Overrides

        #endregion Methods

    }

    #region WebCalendar
    /// <summary>
    /// Provider class that allows the automatic load of the <see cref="WebCalendar"/> editor as part of the base data columns <see cref="UnboundField.Editor"/> or the <see cref="HeaderDropDown.Editor"/>
    /// </summary>
    /// <p class="body">
    /// This class provides the ability for a <see cref="UnboundField"/> or a <see cref="HeaderDropDown"/> to dynamically
    /// invoke the calendar selection control as the editing interface for these <see cref="Cell"/> elements.
    /// </p>
    /// <p class="note"><strong>NOTE: </strong>This becomes the active editor when calendar editing is requested in <see cref="UnboundField.Editor"/> by setting the <seealso cref="UnboundField.DataType"/>
    /// to an appropriate <seealso cref="System.DateTime"/> value or when assigned to a HeaderDropDown for a column using 
    /// <see cref="HeaderDropDown.Column.ddType"/></p>
    /// <p class="note">
    /// <strong>Note: </strong>Any child columns contained by the column that has <see cref="HeaderDropDown.Column.ddType"/> set to 
    /// <see cref="HeaderDropDown.DropDownType.Calendar"/> will NOT contain an associated <see cref="HeaderDropDown"/>
    /// </p>
    /// <seealso cref="ExternalEditorProvider"/>
    /// <seealso cref="WebCalendar"/>
    [Obsolete("This class is obsolete. Use the MonthCalendarProvider instead.", false)]
    public class WebCalendarProvider : ExternalEditorProvider
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="WebCalendarProvider"/> class.
        /// </summary>
        public WebCalendarProvider()
        {
            // do nothing.
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="WebCalendarProvider"/> class.
        /// </summary>
        /// <param name="id">The id used to identify this provider instance.</param>
        public WebCalendarProvider(string id)
        {
            // A null or empty id leaves ID at its default. Only a non-empty string is assigned.
            if (id != null && id.Length > 0)
                this.ID = id;

            // no other initialization required.
        }

        #endregion //Constructors

        #region Base class overrides

        #region Public/Protected

        #region AssemblyName

        /// <summary>
        /// Gets the name of the assembly that contains the implementing editor.
        /// </summary>
        /// <value>The name of the implementing assembly.</value>
        /// <remarks>This property should be overridden by the derived class to identify the assembly of the <see cref="Infragistics.Web.UI.GridControls.ExternalEditor"/>
        /// that should be assigned to the specific column type.</remarks>
        public override string AssemblyName
        {
            // The short display name handed to Assembly.Load on the first attempt.
            // QualifiedAssemblyName builds on this value, so changing it changes both load
            // attempts.
            get { return "Infragistics35.WebUI.WebDateChooser.v11.2"; }
        }

        /// <summary>
        /// Gets the fully qualified assembly name i.e "assembly, version=9.1.011, culture=neutral, publickeytoken=null".
        /// </summary>
        /// <value></value>
        public override string QualifiedAssemblyName
        {
            // Appends the version, culture and public key token to AssemblyName to form the full
            // display name used by the second load attempt. The version here must match the one in
            // the Editor attributes below for the designer and runtime to agree.
            get { return this.AssemblyName + ", Version=11.2.20112.1031, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb"; }
        }

        #endregion //AssemblyName

        #region TypeName

        /// <summary>
        /// Gets the name of the type within <see cref="ExternalEditorProvider.AssemblyName"/> that will be used inline of the base column.
        /// </summary>
        /// <value>The name of the external type to load.</value>
        /// <remarks>This should be the namespace-qualified type within the <see cref="ExternalEditorProvider.AssemblyName"/> that will be
        /// loaded and inserted inline of the column as an <see cref="Cell"/> editor.</remarks>
        public override string TypeName
        {
            // Namespace-qualified type that GetEditor looks up inside the assembly named by
            // AssemblyName. The editor type's namespace need not match the assembly name.
            get { return "Infragistics.WebUI.WebSchedule.WebCalendar"; }
        }


        #endregion //TypeName

        #region InitializeEditor

        /// <summary>
        /// Initializes the editor.
        /// </summary>
        protected override void InitializeEditor()
        {
            // Runs right after the editor instance is created, so the White default reaches the
            // editor even when BackColor was never set. This keeps the editor in line with the
            // BackColor getter fallback and its DefaultValue of "White".
            this.BackColor = Color.White;
        }

        #endregion //InitializeEditor

        #endregion //Public/Protected

        #region Protected member overrides

        #region CanEditType

        /// <summary>
        /// Determines whether the specified type is allowed for editing using this provider.
        /// </summary>
        /// <param name="t">The <see cref="Type"/> whose editing is being requested.</param>
        /// <returns>True if the editor supports the requested type.</returns>
        protected override bool CanEditType(Type t)
        {
            // The match is by full type name, so only exactly System.DateTime is accepted.
            // Nullable<DateTime> has a different FullName and is rejected. A null t throws
            // NullReferenceException.
            string fullName = t.FullName;

            // A string comparison rather than a Type comparison, so the check does not depend on
            // which loaded Type object is passed in.
            if(fullName == "System.DateTime")
                return true;

            return false;
        }

        #endregion //CanEditType

        #region ClientObjectClassName

        /// <summary>
        /// Gets the name of the client object class that is paired with this editor provider.
        /// </summary>
        protected override string ClientObjectClassName
        {
            get
            {
                // Name of the client-side script class paired with this provider. It must match a
                // class defined in the client script, or the client side cannot create its
                // counterpart.
                return "Infragistics.Web.UI.CalendarProvider";
            }
        }

        #endregion //ClientObjectClassName

        #endregion //Protected member overrides

        #endregion //Base class overrides

        #region Properties

        #region Public

        #region MaxDate
        /// <summary>
        /// Gets or sets the maximum <see cref="DateTime"/> value that this column can contain.
        /// </summary>
        /// <remarks>
        /// <p class="body">
        /// <see cref="MaxDate"/> is used to set the maximum date value that a user can enter into the editor.  This property is only valid
        /// when the editor is being provided to an <seealso cref="UnboundField"/>.
        /// </p>
        /// <p class="note">
        /// <strong>Note: </strong>Any child columns contained by the column that has <see cref="HeaderDropDown.Column.ddType"/> set to 
        /// <see cref="HeaderDropDown.DropDownType.Calendar"/> will NOT contain an associated <see cref="HeaderDropDown"/>
        /// </p>
        /// </remarks>
        /// <seealso cref="MinDate"/>
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(DateTime), "")]
        [LocalizedDescription("LD_WDG_WCP_P_MaxDate")]
        public DateTime MaxDate
        {
            get
            {
                // The property path is walked on the loaded editor: Layout, then MaxDate. If the
                // editor is missing or the value has another type, the getter falls back to
                // DateTime.MinValue.
                object obj = GetEditorProp("Layout", "MaxDate");

                // DateTime.MinValue doubles as "no limit". It matches the empty DefaultValue, so
                // an unset MaxDate is not serialized.
                if (!(obj is DateTime))
                    return DateTime.MinValue;

                return (DateTime)obj;
            }
            set
            {
                // Writes straight through to the editor's Layout.MaxDate. No check against MinDate
                // is made here.
                SetEditorProp(value, "Layout", "MaxDate"); 
            }
        }
        #endregion //MaxDate

        #region MinDate
        /// <summary>
        /// Gets or sets the minimum <see cref="DateTime"/> value that this column can contain.
        /// </summary>
        /// <remarks>
        /// <p class="body">
        /// <see cref="MinDate"/> is used to get or set the minimum date value that a user can enter into the editor.  This property is only valid
        /// when the editor is being provided to an <seealso cref="UnboundField"/>.
        /// </p>
        /// <p class="note">
        /// <strong>Note: </strong>Any child columns contained by the column that has <see cref="HeaderDropDown.Column.ddType"/> set to 
        /// <see cref="HeaderDropDown.DropDownType.Calendar"/> will NOT contain an associated <see cref="HeaderDropDown"/>
        /// </p>
        /// </remarks>
        /// <seealso cref="MaxDate"/>
        [LocalizedDescription("LD_WDG_WCP_P_MinDate")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(DateTime), "")]
        public DateTime MinDate
        {
            get
            {
                // Same path pattern as MaxDate. A missing editor or a value of another type reads
                // as DateTime.MinValue.
                object obj = GetEditorProp("Layout", "MinDate");

                // Falls back to DateTime.MinValue, in step with the empty DefaultValue.
                if (!(obj is DateTime))
                    return DateTime.MinValue;

                return (DateTime)obj;
            }
            set
            {
                // Not checked against MaxDate. The ordering of the two limits is left to the
                // editor.
                SetEditorProp(value, "Layout", "MinDate"); 
            }
        }
        #endregion //MinDate

        #region BackColor
        /// <summary>
        /// Gets or sets the background color of the WebCalendar.
        /// </summary>
        /// <value>
        /// A <b>Color</b> value representing the background color of the <b>WebCalendar</b>.
        /// The default value for this property is <b>White</b>.
        /// </value>
        [LocalizedDescription("LD_WDG_WCP_P_BackColor")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Color), "White")]
        [Editor("Infragistics.Web.UI.Design.ColorUITypeEditor,Infragistics.Web.Design, Version=11.2.20112.1031, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        public Color BackColor
        {
            get
            {
                // Three-level path on the editor: Layout, CalendarStyle, BackColor.
                object obj = GetEditorProp("Layout", "CalendarStyle", "BackColor");
                
                // Falls back to White when nothing is readable, matching both
                // DefaultValue("White") and the value InitializeEditor sets.
                if ( !(obj is Color))
                {
                    return Color.White;
                }

                return (Color)obj;
            }
            set
            {
                // Goes through the same path that InitializeEditor writes, so a value set here
                // after loading replaces that White default.
                SetEditorProp(value, "Layout", "CalendarStyle", "BackColor");
            }
        }
        #endregion //BackColor

        #region ForeColor
        /// <summary>
        /// Gets or sets the foreground color of the WebCalendar.
        /// </summary>
        /// <value>
        /// A <b>Color</b> value representing the color used to display a <b>WebCalendar</b> element.
        /// The default value for this property is <b>Color.Empty</b>.
        /// </value>
        [LocalizedDescription("LD_WDG_WCP_P_ForeColor")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Color), "")]
        [Editor("Infragistics.Web.UI.Design.ColorUITypeEditor,Infragistics.Web.Design, Version=11.2.20112.1031, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        public Color ForeColor
        {
            get
            {
                // Reads Layout.CalendarStyle.ForeColor. Color.Empty means "not set" and matches
                // the empty DefaultValue.
                object obj = GetEditorProp("Layout", "CalendarStyle", "ForeColor");
                
                // Color.Empty is returned when the editor is not loaded or the stored value is not
                // a Color.
                if ( !(obj is Color))
                {
                    return Color.Empty;
                }

                return (Color)obj;
            }
            set
            {
                SetEditorProp(value, "Layout", "CalendarStyle", "ForeColor");
            }
        }
        #endregion //ForeColor

        #region BorderColor
        /// <summary>
        /// Gets or sets the border color of the WebCalendar.
        /// </summary>
        /// <value>
        /// A <b>Color</b> value representing the border color of the <b>WebCalendar</b>.
        /// The default value for this property is <b>Color.Empty</b>.
        /// </value>
        [LocalizedDescription("LD_WDG_WCP_P_BorderColor")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Color), "")]
        [Editor("Infragistics.Web.UI.Design.ColorUITypeEditor,Infragistics.Web.Design, Version=11.2.20112.1031, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        public Color BorderColor
        {
            get
            {
                // Reads Layout.CalendarStyle.BorderColor from the editor.
                object obj = GetEditorProp("Layout", "CalendarStyle", "BorderColor");
                
                // Falls back to Color.Empty, matching the empty DefaultValue, so an unset border
                // color is not serialized.
                if ( !(obj is Color))
                {
                    return Color.Empty;
                }

                return (Color)obj;            
            }
            set
            {
                SetEditorProp(value, "Layout", "CalendarStyle", "BorderColor");
            }
        }
        #endregion //BorderColor

        #region BorderWidth
        /// <summary>
        /// Gets or sets the width of the border applied to the main WebCalendar element.
        /// </summary>
        /// <value>
        /// A Unit value representing the border width of the <b>WebCalendar</b>.
        /// The default value for this property is <b>Unit.Empty</b>.
        /// </value>
        [LocalizedDescription("LD_WDG_WCP_P_BorderWidth")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(System.Web.UI.WebControls.Unit), "")]
        public Unit BorderWidth
        {
            get
            {
                // Reads Layout.CalendarStyle.BorderWidth. A non-Unit result, including null, reads
                // as Unit.Empty.
                object obj = GetEditorProp("Layout", "CalendarStyle", "BorderWidth");
                
                // Unit.Empty matches DefaultValue(typeof(Unit), "").
                if ( !(obj is Unit))
                {
                    return Unit.Empty;
                }

                return (Unit)obj;  
            }
            set
            {
                SetEditorProp(value, "Layout", "CalendarStyle", "BorderWidth");                 
            }
        }
        #endregion //BorderWidth

        #region BorderStyle
        /// <summary>
        /// Gets or sets the border style of the WebCalendar.
        /// </summary>
        /// <value>
        /// A <b>BorderStyle</b> enum value representing the border style of the <b>WebCalendar</b>.
        /// The default value for this property is <b>NotSet</b>.
        /// </value>
        [LocalizedDescription("LD_WDG_WCP_P_BorderStyle")]
        [NotifyParentProperty(true)]
        [DefaultValue(BorderStyle.NotSet)]
        public BorderStyle BorderStyle
        {
            get
            {
                // Reads Layout.CalendarStyle.BorderStyle from the editor.
                object obj = GetEditorProp("Layout", "CalendarStyle", "BorderStyle");
                
                // Both a boxed value of another enum type and null fail this check and return
                // NotSet.
                if ( !(obj is BorderStyle))
                {
                    return BorderStyle.NotSet;
                }

                return (BorderStyle)obj; 
            }
            set
            {
                SetEditorProp(value, "Layout", "CalendarStyle", "BorderStyle");
            }
        }
        #endregion //BorderStyle

        #region DayFontSize
        /// <summary>
        /// Gets or sets the font size for the day elements of the WebCalendar.
        /// </summary>
        /// <value>
        /// A <b>FontUnit</b> value representing the day font size of the <b>WebCalendar</b>.
        /// The default value for this property is <b>FontUnit.Empty</b>.
        /// </value>
        [LocalizedDescription("LD_WDG_WCP_P_FontSize")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(FontUnit), "")]
        public FontUnit DayFontSize
        {
            get
            {
                // Reads the day cells' font (Layout.DayStyle.Font.Size), not a font for the whole
                // calendar.
                object obj = GetEditorProp("Layout", "DayStyle", "Font", "Size");
                
                // FontUnit.Empty matches the empty DefaultValue.
                if ( !(obj is FontUnit))
                {
                    return FontUnit.Empty;
                }

                return (FontUnit)obj;      
            }
            set
            {
                SetEditorProp(value, "Layout", "DayStyle", "Font", "Size");
            }
        }
        #endregion //DayFontSize

        #region FontName
        /// <summary>
        /// Gets or sets a comma-separated list of the font face names, in order of preference, for the WebCalendar.
        /// </summary>
        /// <value>
        /// A <b>string</b> value containing the font names that are to be applied to the text of the <b>WebCalendar</b>.
        /// The default value for this property is an empty string.
        /// </value>
        [LocalizedDescription("LD_WDG_WCP_P_FontName")]
        [NotifyParentProperty(true)]
        [DefaultValue("")]
        public string FontName
        {
            get
            {
                // Reads the day style font, despite the general property name, so it affects day
                // cells only.
                object obj = GetEditorProp("Layout", "DayStyle", "Font", "Name");
                
                // The empty string is both the fallback and the DefaultValue, so a null name reads
                // as "".
                if ( !(obj is string))
                {
                    return string.Empty;
                }

                return (string)obj;            
            }
            set
            {
                SetEditorProp(value, "Layout", "DayStyle", "Font", "Name");
            }
        }
        #endregion //FontName

        #region FontBold
        /// <summary>
        /// Gets or sets the boldness appearance of the text in the WebCalendar.
        /// </summary>
        /// <value>
        /// A <b>bool</b> value indicating if the text in the <b>WebCalendar</b> should appear bold.
        /// The default value for this property is <b>false</b>.
        /// </value>
        [LocalizedDescription("LD_WDG_WCP_P_FontBold")]
        [NotifyParentProperty(true)]
        [DefaultValue(false)]
        public bool FontBold
        {
            get
            {
                // Reads Layout.DayStyle.Font.Bold, so it applies to day cells.
                object obj = GetEditorProp("Layout", "DayStyle", "Font", "Bold");
                
                // A missing editor reads as false, matching DefaultValue(false).
                if ( !(obj is bool))
                {
                    return false;
                }

                return (bool)obj;  
            }
            set
            {
                SetEditorProp(value, "Layout", "DayStyle", "Font", "Bold");
            }
        }
        #endregion //FontBold

        #region FontItalic
        /// <summary>
        /// Gets or sets the italic appearance of the text in the WebCalendar.
        /// </summary>
        /// <value>
        /// A <b>bool</b> value indicating if the text in the <b>WebCalendar</b> should appear italized.
        /// The default value for this property is <b>false</b>.
        /// </value>
        [LocalizedDescription("LD_WDG_WCP_P_FontItalic")]
        [NotifyParentProperty(true)]
        [DefaultValue(false)]
        public bool FontItalic
        {
            get
            {
                // Reads Layout.DayStyle.Font.Italic, so it applies to day cells.
                object obj = GetEditorProp("Layout", "DayStyle", "Font", "Italic");
                
                // A missing editor reads as false, matching DefaultValue(false).
                if ( !(obj is bool))
                {
                    return false;
                }

                return (bool)obj;               
            }
            set
            {
                SetEditorProp(value, "Layout", "DayStyle", "Font", "Italic");
            }
        }
        #endregion //FontItalic	

        #region Culture
        /// <summary>
        /// Gets or sets the culture.
        /// </summary>
        /// <value>The culture.</value>
        [LocalizedDescription("LD_WDG_WCP_P_Culture")]
        [NotifyParentProperty(true)]
        [Editor(typeof(System.Drawing.Design.UITypeEditor), typeof(System.ComponentModel.CultureInfoConverter))]
        public System.Globalization.CultureInfo Culture
        {
            get
            {
                // Reads Layout.Culture. Null means "use the thread's current culture".
                object obj = GetEditorProp("Layout", "Culture");

                // Null is returned both when no culture is stored and when the editor is not
                // loaded.
                if (!(obj is System.Globalization.CultureInfo))
                {
                    return null;
                }
                return (System.Globalization.CultureInfo)obj;
            }
            set
            {
                // A culture equal to the current thread culture is stored as null, so the editor
                // follows the thread culture rather than a fixed copy of it. As a result, reading
                // back right after setting the current culture returns null.
                if (value != null && value.Equals(System.Threading.Thread.CurrentThread.CurrentCulture))
                    value = null;
                // Null is passed through unchanged, which clears the stored culture.
                SetEditorProp(value, "Layout", "Culture");
            }
        }
        /// <summary>
        /// Determines if the current culture in on the client is different than that of the server
        /// </summary>
        /// <returns>true if different else false.</returns>
        [EditorBrowsable(EditorBrowsableState.Never)]
        protected bool ShouldSerializeCulture()
        {
            // Reads back through the getter, so a culture that was normalized to null is never
            // serialized.
            System.Globalization.CultureInfo culture = this.Culture;
            // Serialized only when a culture was stored and it differs from the thread culture at
            // this moment. A culture stored earlier can stop being serialized if the thread
            // culture later changes to match it.
            if (culture == null || culture.Equals(System.Threading.Thread.CurrentThread.CurrentCulture))
                return false;
            return true;
        }
        /// <summary>
        /// Resets the <see cref="Culture"/> property.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetCulture()
        {
            // Writes null straight to the editor and skips the setter's comparison, since null
            // needs no normalizing.
            base.SetEditorProp(null, "Layout", "Culture");
        }
        #endregion //Culture

        #region ShowNextPrevMonth
        /// <summary>
        /// Gets or sets a value indicating whether to display the next and previous month buttons in the calendar header.
        /// </summary>
        [LocalizedDescription("LD_WDG_WCP_P_ShowNextPrevMonth")]
        [NotifyParentProperty(true)]
        [DefaultValue(true)]
        public bool ShowNextPrevMonth
        {
            get
            {
                // Reads Layout.ShowNextPrevMonth.
                object obj = GetEditorProp("Layout", "ShowNextPrevMonth");
                // Anything other than a bool reads as true, matching DefaultValue(true), so the
                // buttons show unless explicitly turned off.
                if (obj is bool == false)
                    return true;
                return (bool)obj;
            }
            set
            {
                // Stored on the editor only. No state is kept on the provider.
                SetEditorProp(value, "Layout", "ShowNextPrevMonth");
            }
        }
        #endregion //ShowNextPrevMonth	

        #region ShowTitle
        /// <summary>
        /// Gets or sets a value indicating whether to display the title in the calendar header.
        /// </summary>
        [LocalizedDescription("LD_WDG_WCP_P_ShowTitle")]
        [NotifyParentProperty(true)]
        [DefaultValue(true)]
        public bool ShowTitle
        {
            get
            {
                // Reads Layout.ShowTitle.
                object obj = GetEditorProp("Layout", "ShowTitle");
                // A missing or non-bool value reads as true, in step with DefaultValue(true).
                if (obj is bool == false)
                    return true;
                return (bool)obj;
            }
            set
            {
                SetEditorProp(value, "Layout", "ShowTitle");
            }
        }
        #endregion //ShowTitle	

        #region ShowMonthDropDown
        /// <summary>
        /// Gets or sets a value indicating whether to display the month drop down in the calendar header.
        /// </summary>
        [LocalizedDescription("LD_WDG_WCP_P_ShowMonthDropDown")]
        [NotifyParentProperty(true)]
        [DefaultValue(true)]
        public bool ShowMonthDropDown
        {
            get
            {
                // Reads Layout.ShowMonthDropDown.
                object obj = GetEditorProp("Layout", "ShowMonthDropDown");
                // Defaults to true when nothing readable is stored.
                if (obj is bool == false)
                    return true;
                return (bool)obj;
            }
            set
            {
                SetEditorProp(value, "Layout", "ShowMonthDropDown");
            }
        }
        #endregion //ShowMonthDropDown	

        #region ShowYearDropDown
        /// <summary>
        /// Gets or sets a value indicating whether to display the year drop down in the calendar header.
        /// </summary>
        [LocalizedDescription("LD_WDG_WCP_P_ShowYearDropDown")]
        [NotifyParentProperty(true)]
        [DefaultValue(true)]
        public bool ShowYearDropDown
        {
            get
            {
                // Reads Layout.ShowYearDropDown.
                object obj = GetEditorProp("Layout", "ShowYearDropDown");
                // Defaults to true when nothing readable is stored.
                if (obj is bool == false)
                    return true;
                return (bool)obj;
            }
            set
            {
                SetEditorProp(value, "Layout", "ShowYearDropDown");
            }
        }
        #endregion //ShowYearDropDown	

        #region ShowFooter
        /// <summary>
        /// Gets or sets a value indicating whether to display the footer in the calendar.
        /// </summary>
        [LocalizedDescription("LD_WDG_WCP_P_ShowFooter")]
        [NotifyParentProperty(true)]
        [DefaultValue(true)]
        public bool ShowFooter
        {
            get
            {
                // Reads Layout.ShowFooter.
                object obj = GetEditorProp("Layout", "ShowFooter");
                // Defaults to true when nothing readable is stored.
                if (obj is bool == false)
                    return true;
                return (bool)obj;
            }
            set
            {
                SetEditorProp(value, "Layout", "ShowFooter");
            }
        }
        #endregion //ShowFooter

        #region Width
        /// <summary>
        /// Gets or sets the width of the editor.
        /// </summary>
        [LocalizedDescription("LD_WDG_WCP_P_Width")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Unit), "")]
        public Unit Width
        {
            get
            {
                // A top-level property on the editor control itself, not under Layout.
                object obj = GetEditorProp("Width");

                // Unit.Empty leaves sizing to the editor and matches the empty DefaultValue.
                if (!(obj is Unit))
                {
                    return Unit.Empty;
                }

                return (Unit)obj;
            }
            set
            {
                SetEditorProp(value, "Width");
            }
        } 
        #endregion //Width

        #region Height
        /// <summary>
        /// Gets or sets the height of the editor.
        /// </summary>
        [LocalizedDescription("LD_WDG_WCP_P_Height")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Unit), "")]
        public Unit Height
        {
            get
            {
                // A top-level property on the editor control, like Width.
                object obj = GetEditorProp("Height");

                // Unit.Empty matches the empty DefaultValue.
                if (!(obj is Unit))
                {
                    return Unit.Empty;
                }

                return (Unit)obj;
            }
            set
            {
                SetEditorProp(value, "Height");
            }
        } 
        #endregion //Height	

        #endregion //Public

        #endregion //Properties
    }
    #endregion // WebCalendar

    #region WebDataInputProviderBase
    /// <summary>
    /// The base class for WebEdit providers that use an external DataInput editor.
    /// </summary>
    public abstract class WebDataInputProviderBase : ExternalEditorProvider
    {
        /// <summary>
        /// Gets the name that identifies the editor that exists within the implementing assembly.
        /// </summary>
        /// <value>The type of the editor name.</value>
        /// <remarks>This should be the type name within the <see cref="ExternalEditorProvider.AssemblyName"/> that will be
        /// loaded and inserted inline of the column as an <see cref="Cell"/> editor.</remarks>
        /// <seealso cref="ExternalEditorProvider.AssemblyName"/>
        /// <seealso cref="ExternalEditorProvider.TypeName"/>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public abstract string Name
        {
            // Short type name of the editor. TypeName prefixes it with the WebDataInput namespace,
            // so it must not itself contain a namespace.
            get;
        }

        #region Public

        #region AssemblyName

        /// <summary>
        /// Gets the name of the assembly that contains the implementing editor.
        /// </summary>
        /// <value>The name of the implementing assembly.</value>
        /// <remarks>This property should be overridden by the derived class to identify the assembly of the <see cref="Infragistics.Web.UI.GridControls.ExternalEditor"/>
        /// that should be assigned to the specific column type.
        /// </remarks>
        public override string AssemblyName
        {
            get
            {
                // Shared by every derived provider, so all of them load their editor from this one
                // assembly.
                return "Infragistics35.WebUI.WebDataInput.v11.2";
            }
        }

        /// <summary>
        /// Gets the assembly qualified name of the assembly for the external editor.
        /// </summary>
        public override string QualifiedAssemblyName
        {
            get
            {
                // Full display name used by the second Assembly.Load attempt. It is built from
                // AssemblyName, so the two cannot disagree on the name.
                return this.AssemblyName + ", Version=11.2.20112.1031, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
            }
        } 
        #endregion //AssemblyName

        #region TypeName

        /// <summary>
        /// Gets the name of the type within <see cref="ExternalEditorProvider.AssemblyName"/> that will be used inline of the base column.
        /// </summary>
        /// <value>The name of the external type to load.</value>
        /// <remarks>This should be the namespace-qualified type within the <see cref="ExternalEditorProvider.AssemblyName"/> that will be
        /// loaded and inserted inline of the column as an <see cref="Cell"/> editor.</remarks>
        public override string TypeName
        {
            get
            {
                // Composes the namespace-qualified type from Name. For example, Name
                // "WebNumericEdit" gives "Infragistics.WebUI.WebDataInput.WebNumericEdit".
                return "Infragistics.WebUI.WebDataInput." + this.Name;
            }
        } 
        #endregion //TypeName

        #region ClientObjectClassName

        /// <summary>
        /// Gets the name of the client object class that is paired with the this editor provider.
        /// </summary>
        protected override string ClientObjectClassName
        {
            get
            {
                // Every WebDataInput-based provider uses the same client class regardless of Name.
                return "Infragistics.Web.UI.TextEditProvider";
            }
        } 
        #endregion //ClientObjectClassName

        #region BackColor

        /// <summary>
        /// Gets or sets the background color of the editor.
        /// </summary>
        /// <value>
        /// A <b>Color</b> value representing the background color of the editor.
        /// The default value for this property is <b>Color.Empty</b>.
        /// </value>
        /// <remarks>
        /// <p class="body">
        /// The <b>BackColor</b> property allows you to specify the color that is used as the background color
        /// for the editor. The color value used is specified using a <b>WebColor</b> enumerator
        /// value or by using the static methods of the <b>System.Drawing.Color</b> class to construct a 
        /// <b>Color</b> structure.
        /// </p>
        /// </remarks>
        [LocalizedDescription("LD_WDG_WDIPB_P_BackColor")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Color), "")]
        [Editor("Infragistics.Web.UI.Design.ColorUITypeEditor,Infragistics.Web.Design, Version=11.2.20112.1031, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        public Color BackColor
        {
            get
            {
                // Unlike the calendar, these style properties sit directly on the editor control,
                // with no Layout prefix.
                object obj = GetEditorProp("BackColor");

                // Color.Empty means "not set" and matches DefaultValue.
                if (obj is Color == false)
                {
                    return Color.Empty;
                }

                return (Color)obj;
            }
            set
            {
                SetEditorProp(value, "BackColor");
            }
        } 
        #endregion //BackColor

        #region ForeColor

        /// <summary>
        /// Gets or sets the foreground color of the editor.
        /// </summary>
        /// <value>
        /// A <b>Color</b> value representing the color used to display the editor's text.
        /// The default value for this property is <b>Color.Empty</b>.
        /// </value>
        /// <remarks>
        /// <p class="body">
        /// <b>ForeColor</b> represents the color of the editor text. The color value used is specified using a 
        /// <b>WebColor</b> enumerator value or by using the static methods of the <b>System.Drawing.Color</b> class 
        /// to construct a <b>Color</b> structure.
        /// </p>
        /// </remarks>
        [LocalizedDescription("LD_WDG_WDIPB_P_ForeColor")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Color), "")]
        [Editor("Infragistics.Web.UI.Design.ColorUITypeEditor,Infragistics.Web.Design, Version=11.2.20112.1031, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        public Color ForeColor
        {
            get
            {
                // Read straight from the editor's ForeColor.
                object obj = GetEditorProp("ForeColor");

                // Falls back to Color.Empty, in step with DefaultValue.
                if (obj is Color == false)
                {
                    return Color.Empty;
                }

                return (Color)obj;
            }
            set
            {
                SetEditorProp(value, "ForeColor");
            }
        } 
        #endregion //ForeColor

        #region BorderColor

        /// <summary>
        /// Gets or sets the border color of the editor.
        /// </summary>
        /// <value>
        /// A <b>Color</b> value representing the border color of the editor.
        /// The default value for this property is <b>Color.Empty</b>.
        /// </value>
        /// <remarks>
        /// <p class="body">
        /// <b>BorderColor</b> is used to specify the border color of the editor.  The 
        /// border style is indicated by the usage of the <see cref="BorderStyle"/> property.
        /// </p>
        /// </remarks>
        [LocalizedDescription("LD_WDG_WDIPB_P_BorderColor")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Color), "")]
        [Editor("Infragistics.Web.UI.Design.ColorUITypeEditor,Infragistics.Web.Design, Version=11.2.20112.1031, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(System.Drawing.Design.UITypeEditor))]
        public Color BorderColor
        {
            get
            {
                // Read straight from the editor's BorderColor.
                object obj = GetEditorProp("BorderColor");

                // Falls back to Color.Empty, in step with DefaultValue.
                if (obj is Color == false)
                {
                    return Color.Empty;
                }

                return (Color)obj;
            }
            set
            {
                SetEditorProp(value, "BorderColor");
            }
        } 
        #endregion //BorderColor

        #region BorderWidth

        /// <summary>
        /// Gets or sets the width of the border applied to the editor.
        /// </summary>
        /// <value>
        /// An <b>System.Web.UI.WebControls.Unit</b> value representing the border width of the editor.
        /// The default value for this property is <b>Unit.Empty</b>.
        /// </value>
        /// <remarks>
        /// <p class="body">
        /// The <b>BorderWidth</b> property only applies the border to the editor.  The type of border
        /// is controlled by the usage of the <see cref="BorderStyle"/> property.  The color of the border is controlled by
        /// the usage of the <see cref="BorderColor"/> property.
        /// </p>
        /// </remarks>
        [LocalizedDescription("LD_WDG_WDIPB_P_BorderWidth")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Unit), "")]
        public Unit BorderWidth
        {
            get
            {
                // Read straight from the editor's BorderWidth.
                object obj = GetEditorProp("BorderWidth");

                // Falls back to Unit.Empty, in step with DefaultValue.
                if (obj is Unit == false)
                {
                    return Unit.Empty;
                }

                return (Unit)obj;
            }
            set
            {
                SetEditorProp(value, "BorderWidth");
            }
        }
        #endregion //BorderWidth

        #region BorderStyle

        /// <summary>
        /// Gets or sets the border style of the editor.
        /// </summary>
        /// <value>
        /// A <b>BorderStyle</b> enum value representing the border style of the editor.
        /// The default value for this property is <b>NotSet</b>.
        /// </value>
        [LocalizedDescription("LD_WDG_WDIPB_P_BorderStyle")]
        [NotifyParentProperty(true)]
        [DefaultValue(BorderStyle.NotSet)]
        public BorderStyle BorderStyle
        {
            get
            {
                // Read straight from the editor's BorderStyle.
                object obj = GetEditorProp("BorderStyle");

                // Null or a value of another type reads as NotSet.
                if (obj is BorderStyle == false)
                {
                    return BorderStyle.NotSet;
                }

                return (BorderStyle)obj;
            }
            set
            {
                SetEditorProp(value, "BorderStyle");
            }
        }
        #endregion //BorderStyle	

        #region FontSize

        /// <summary>
        /// Gets or sets the font size for the editor.
        /// </summary>
        /// <value>
        /// A <b>FontUnit</b> value representing the font size of the editor.
        /// The default value for this property is <b>FontUnit.Empty</b>.
        /// </value>
        /// <remarks>
        /// <p class="body">
        /// Since the <b>FontSize</b> is a <b>FontUnit</b> type, it can be specified in <b>Point</b>, <b>Pixel</b>, <b>Em</b>, and <b>Percentage</b>.
        /// </p>
        /// </remarks>
        [LocalizedDescription("LD_WDG_WDIPB_P_FontSize")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(FontUnit), "")]
        public FontUnit FontSize
        {
            get
            {
                // Two-level path: the editor's Font, then Size.
                object obj = GetEditorProp("Font", "Size");

                // FontUnit.Empty matches the empty DefaultValue.
                if (obj is FontUnit == false)
                {
                    return FontUnit.Empty;
                }

                return (FontUnit)obj;
            }
            set
            {
                SetEditorProp(value, "Font", "Size");
            }
        }
        #endregion //FontSize

        #region FontName

        /// <summary>
        /// Gets or sets a comma-separated list of the font face names, in order of preference, for the editor.
        /// </summary>
        /// <value>
        /// A <b>string</b> value containing the font names that are to be applied to the text of the editor.
        /// The default value for this property is an empty string.
        /// </value>
        /// <remarks>
        /// <p class="body">
        /// By using the <b>FontName</b> property, you can specify the name of the typeface for the font applied
        /// to the text of the editor.  If you specify multiple font names as a value
        /// for this property, the browser will use the first available font that matches one of the elements 
        /// of the name string.
        /// </p>
        /// </remarks>
        [LocalizedDescription("LD_WDG_WDIPB_P_FontName")]
        [NotifyParentProperty(true)]
        [DefaultValue("")]
        public string FontName
        {
            get
            {
                // Read from the editor's Font.Name.
                object obj = GetEditorProp("Font", "Name");

                // Null reads as the empty string, matching DefaultValue("").
                if (obj is string == false)
                {
                    return string.Empty;
                }

                return (string)obj;
            }
            set
            {
                SetEditorProp(value, "Font", "Name");
            }
        }
        #endregion //FontName

        #region FontBold

        /// <summary>
        /// Gets or sets the boldness appearance of the text in the editor.
        /// </summary>
        /// <value>
        /// A <b>bool</b> value indicating if the text in the editor should appear bold.
        /// The default value for this property is <b>false</b>.
        /// </value>
        /// <remarks>
        /// <p class="body">
        /// The <b>FontBold</b> property allows you to get or set if the text of the editor
        /// will appear bold.  
        /// </p>
        /// </remarks>
        [LocalizedDescription("LD_WDG_WDIPB_P_FontBold")]
        [NotifyParentProperty(true)]
        [DefaultValue(false)]
        public bool FontBold
        {
            get
            {
                // Read from the editor's Font.Bold.
                object obj = GetEditorProp("Font", "Bold");

                // A missing editor reads as false.
                if (obj is bool == false)
                {
                    return false;
                }

                return (bool)obj;
            }
            set
            {
                SetEditorProp(value, "Font", "Bold");
            }
        }
        #endregion //FontBold

        #region FontItalic

        /// <summary>
        /// Gets or sets the italic appearance of the text in the editor.
        /// </summary>
        /// <value>
        /// A <b>bool</b> value indicating if the text in the editor should appear italicized.
        /// The default value for this property is <b>false</b>.
        /// </value>
        /// <remarks>
        /// <p class="body">
        /// The <b>FontItalic</b> property allows you to get or set if the text of the editor
        /// will appear with an italic appearance.
        /// </p>
        /// </remarks>
        [LocalizedDescription("LD_WDG_WDIPB_P_FontItalic")]
        [NotifyParentProperty(true)]
        [DefaultValue(false)]
        public bool FontItalic
        {
            get
            {
                // Read from the editor's Font.Italic.
                object obj = GetEditorProp("Font", "Italic");

                // A missing editor reads as false.
                if (obj is bool == false)
                {
                    return false;
                }

                return (bool)obj;
            }
            set
            {
                SetEditorProp(value, "Font", "Italic");
            }
        }
        #endregion //FontItalic

        #region HorizontalAlign
        /// <summary>
        /// Gets or sets a value indicating the horizontal alignment of the editor in the cell.
        /// </summary>
        /// <remarks>
        /// Valid values are <see cref="HorizontalAlign.NotSet"/>, <see cref="HorizontalAlign.Left"/>, <see cref="HorizontalAlign.Right"/>, <see cref="HorizontalAlign.Center"/>
        /// </remarks>
        [LocalizedDescription("LD_WDG_WDIPB_P_HorizontalAlign")]
        [NotifyParentProperty(true)]
        [DefaultValue(HorizontalAlign.NotSet)]
        public virtual HorizontalAlign HorizontalAlign
        {
            get
            {
                // Virtual, so a derived provider can supply its own fallback while still writing
                // through this setter.
                object obj = GetEditorProp("HorizontalAlign");

                // The base fallback is NotSet. The numeric provider overrides this with Right.
                if (!(obj is HorizontalAlign))
                {
                    return HorizontalAlign.NotSet;
                }

                return (HorizontalAlign)obj;
            }
            set
            {
                // Any HorizontalAlign value is passed through unchanged. The remarks list the
                // accepted values, but this setter does not check them.
                SetEditorProp(value, "HorizontalAlign");
            }
        } 
        #endregion //HorizontalAlign

        #endregion  //Public

    }
    #endregion // WebDataInputProviderBase

    #region WebNumericEditProvider
    /// <summary>
    /// This class provides the ability to use a <see cref="Infragistics.WebUI.WebDataInput.WebNumericEdit"/> editor as an inline editor
    /// for a column.  The associated editor will be inserted inline when the column's <see cref="Cell.Editor"/> is requested and <see cref="UnboundField.DataType"/> 
    /// is set to one of the supported data type values for this editor.
    /// </summary>
    /// <p class="note"><strong>NOTE: </strong>This becomes the active editor when numeric editing is requested in <see cref="UnboundField.Editor"/> by setting the <seealso cref="UnboundField.DataType"/>
    /// to an appropriate numeric value or when assigned to a HeaderDropDown for a column using <see cref="HeaderDropDown.Column.ddType"/></p>
    /// <p class="note">
    /// <strong>Note: </strong>Any child columns contained by the column that has <see cref="HeaderDropDown.Column.ddType"/> set to 
    /// <see cref="HeaderDropDown.DropDownType.Calendar"/> will NOT contain an associated <see cref="HeaderDropDown"/>
    /// </p>
    /// <seealso cref="WebCurrencyEditProvider"/>
    [Obsolete("This class is obsolete. Use the NumericEditorProvider instead.", false)]
    public class WebNumericEditProvider : WebDataInputProviderBase
    {
        #region Constructors

        // constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="WebNumericEditProvider"/> class.
        /// </summary>
        public WebNumericEditProvider()
        {
            // nothing further.
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="WebNumericEditProvider"/> class.
        /// </summary>
        /// <param name="id">The id used to identify this provider instance.</param>
        public WebNumericEditProvider(string id)
        {
            // A null or empty id keeps the default ID. WebCurrencyEditProvider forwards its id
            // here.
            if (id != null && id.Length > 0)
                this.ID = id;

            // no other initialization required.
        }

        #endregion //Constructors

        #region Base class overrides

        #region Protected member overrides

        #region CanEditType

        /// <summary>
        /// Determines whether the specified type is allowed for editing using this provider.
        /// </summary>
        /// <param name="t">The <see cref="Type"/> whose editing is being requested.</param>
        /// <returns>True if the editor supports the requested type.</returns>
        protected override bool CanEditType(Type t)
        {
            // Matched by full name, so nullable numeric types are not accepted. A null t throws
            // NullReferenceException.
            string fullName = t.FullName;

            // SByte is not in this list and so is rejected. Byte and the unsigned types are
            // accepted.
            if (
                fullName == "System.Int16" ||
                fullName == "System.Int32" ||
                fullName == "System.Int64" ||
                fullName == "System.UInt16" ||
                fullName == "System.UInt32" ||
                fullName == "System.UInt64" ||
                fullName == "System.Decimal" ||
                fullName == "System.Double" ||
                fullName == "System.Single" ||
                fullName == "System.Byte"
                )
                return true;

            // Everything outside the listed numeric types is refused, including strings.
            return false;
        }

        #endregion //CanEditType	

        #endregion //Protected member overrides

        #endregion //Base class overrides

        #region Properties

        #region Public

        #region Name
        /// <summary>
        /// Gets the name that identifies the editor that exists within the implementing assembly.
        /// </summary>
        /// <value>The type of the editor name.</value>
        /// <remarks>This should be the type name within the <see cref="ExternalEditorProvider.AssemblyName"/> that will be
        /// loaded and inserted inline of the column as an <see cref="Cell"/> editor.</remarks>
        /// <seealso cref="ExternalEditorProvider.AssemblyName"/>
        /// <seealso cref="ExternalEditorProvider.TypeName"/>
        public override string Name
        {
            get
            {
                // Appended to the WebDataInput namespace by TypeName. WebCurrencyEditProvider
                // replaces it to load a different type.
                return "WebNumericEdit";
            }
        }
        #endregion //Name

        #region HorizontalAlign
        /// <summary>
        /// Gets or sets a value indicating the horizontal alignment of the editor in the cell.
        /// </summary>
        /// <remarks>
        /// Valid values are <see cref="HorizontalAlign.NotSet"/>, <see cref="HorizontalAlign.Left"/>, <see cref="HorizontalAlign.Right"/>, <see cref="HorizontalAlign.Center"/>
        /// </remarks>
        [DefaultValue(HorizontalAlign.Right)]
        public override HorizontalAlign HorizontalAlign
        {
            get
            {
                // Reads the same editor property as the base class but uses a different fallback.
                object obj = GetEditorProp("HorizontalAlign");

                if (!(obj is HorizontalAlign))
                {
                    // Numbers align right by default. This must stay in step with
                    // DefaultValue(HorizontalAlign.Right) on this override, or serialization would
                    // drop or wrongly keep the value.
                    return HorizontalAlign.Right;
                }

                return (HorizontalAlign)obj;
            }
            set
            {
                // Storage goes through the base setter, so only the fallback differs between the
                // two classes.
                base.HorizontalAlign = value;
            }
        } 
        #endregion //HorizontalAlign

        #region MaxValue

        /// <summary>
        /// Gets or sets the maximum value that a column supporting this editor will accept.
        /// </summary>
        /// <value>The maximum value that is valid for this column.</value>
        /// <remarks>
        /// Defaults to <b>double.NaN</b> which indicates there is no maximum value for this column.
        /// </remarks>
        [DefaultValue(double.NaN)]
        [LocalizedDescription("LD_WDG_WNEP_P_MaxValue")]
        [NotifyParentProperty(true)]
        public double MaxValue
        {
            get
            {
                // A direct property on the editor.
                object obj = GetEditorProp("MaxValue");

                // NaN means "no maximum". Because NaN never compares equal to any number, code
                // testing this value must use double.IsNaN.
                if (!(obj is double))
                {
                    return double.NaN;
                }

                return (double)obj;
            }
            set
            {
                // Not checked against MinValue. The ordering of the limits is left to the editor.
                SetEditorProp(value, "MaxValue");
            }
        }
        #endregion //MaxValue

        #region MinValue
        /// <summary>
        /// Gets or sets the minimum value that a column supporting this editor will accept.
        /// </summary>
        /// <value>The minimum value that is valid for this column.</value>
        /// <remarks>
        /// Defaults to <b>double.NaN</b> which indicates there is no minimum value for this column.
        /// </remarks>
        [LocalizedDescription("LD_WDG_WNEP_P_MinValue")]
        [NotifyParentProperty(true)]
        [DefaultValue(double.NaN)]
        public double MinValue
        {
            get
            {
                // A direct property on the editor.
                object obj = GetEditorProp("MinValue");

                // NaN means "no minimum". Use double.IsNaN to test for it, not a comparison.
                if (!(obj is double))
                {
                    return double.NaN;
                }

                return (double)obj;
            }
            set
            {
                // Not checked against MaxValue.
                SetEditorProp(value, "MinValue");
            }
        }
        #endregion //MinValue

        #region DataMode
        /// <summary>
        /// Gets or sets the underlying data mode of the this numeric edit control.
        /// </summary>
        [LocalizedDescription("LD_WDG_WNEP_P_DataMode")]
        [NotifyParentProperty(true)]
        [DefaultValue(NumericDataMode.Double)]
        public Infragistics.Web.UI.GridControls.NumericDataMode DataMode
        {
            get
            {
                // The editor holds its own enum type. The boxed value is unboxed as int and cast
                // to the local enum, so the two enums must agree on their underlying numeric
                // values.
                object obj = this.GetEditorProp("DataMode");

                // Null, meaning no editor or no value, reads as Double, matching DefaultValue.
                if (obj != null)
                    return (Infragistics.Web.UI.GridControls.NumericDataMode)(int)obj;

                return Infragistics.Web.UI.GridControls.NumericDataMode.Double;
            }
            set
            {
                // The editor's current value is read only to learn the editor's own enum type for
                // the conversion below.
                object obj = this.GetEditorProp("DataMode");

                // When GetEditorProp returns null, there is no type to convert to, so the new
                // value is not stored.
                if (obj == null)
                    return;

                // Converted by name, not by number. For example, NumericDataMode.Double becomes
                // the text "Double", which is parsed into the editor's enum. A name missing from
                // the editor's enum makes Enum.Parse throw ArgumentException.
                object val = Enum.Parse(obj.GetType(), value.ToString());

                this.SetEditorProp(val, "DataMode");
            }
        }

        #endregion //DataMode

        #region MinDecimalPlaces
        /// <summary>
        /// Gets or sets a value indicating the minimum number of decimal places that should be displayed.
        /// </summary>
        [LocalizedDescription("LD_WDG_WNEP_P_MinDecimalPlaces")]
        [NotifyParentProperty(true)]
        [DefaultValue(Infragistics.Web.UI.GridControls.MinDecimalPlaces.None)]
        public Infragistics.Web.UI.GridControls.MinDecimalPlaces MinDecimalPlaces
        {
            get
            {
                // Unboxed as int and cast to the local enum, so numeric values must match those of
                // the editor's enum.
                object obj = this.GetEditorProp("MinDecimalPlaces");

                // Null reads as None, matching DefaultValue.
                if (obj != null)
                    return (Infragistics.Web.UI.GridControls.MinDecimalPlaces)(int)obj;

                return Infragistics.Web.UI.GridControls.MinDecimalPlaces.None;
            }
            set
            {
                // Read only to obtain the editor's enum type for the name-based conversion.
                object obj = this.GetEditorProp("MinDecimalPlaces");

                // With no value to take a type from, the assignment is skipped.
                if (obj == null)
                    return;

                // Mapped by member name. Names must exist in both enums, or Enum.Parse throws.
                object val = Enum.Parse(obj.GetType(), value.ToString());

                this.SetEditorProp(val, "MinDecimalPlaces");
            }
        }
        #endregion //MinDecimalPlaces

        #region Culture
        /// <summary>
        /// Gets or sets the culture.
        /// </summary>
        /// <value>The culture.</value>
        [LocalizedDescription("LD_WDG_WNEP_P_Culture")]
        [NotifyParentProperty(true)]
        [Editor(typeof(System.Drawing.Design.UITypeEditor), typeof(System.ComponentModel.CultureInfoConverter))]
        public System.Globalization.CultureInfo Culture
        {
            get
            {
                // A top-level property on the numeric editor, unlike the calendar's
                // Layout.Culture.
                object obj = this.GetEditorProp("Culture");

                // Null means "follow the thread culture".
                if (!(obj is System.Globalization.CultureInfo))
                {
                    return null;
                }
                return (System.Globalization.CultureInfo)obj;
            }
            set
            {
                // A culture equal to the current thread culture is stored as null, so reading back
                // right after setting the current culture returns null.
                if (value != null && value.Equals(System.Threading.Thread.CurrentThread.CurrentCulture))
                    value = null;
                // Null passes through unchanged and clears the stored culture.
                this.SetEditorProp(value, "Culture");
            }
        }
        /// <summary>
        /// Determines if the current culture in on the client is different than that of the server
        /// </summary>
        /// <returns>true if different else false.</returns>
        [EditorBrowsable(EditorBrowsableState.Never)]
        protected bool ShouldSerializeCulture()
        {
            // Reads through the getter, so a culture normalized to null is never serialized.
            System.Globalization.CultureInfo culture = this.Culture;
            // Serialized only when a culture is stored and it differs from the thread culture at
            // this moment.
            if (culture == null || culture.Equals(System.Threading.Thread.CurrentThread.CurrentCulture))
                return false;
            return true;
        }
        /// <summary>
        /// Resets the <see cref="Culture"/> property.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetCulture()
        {
            // Writes null directly and skips the setter's comparison.
            base.SetEditorProp(null, "Culture");
        }
        #endregion //Culture

        #region SpinButtonsDisplay
        /// <summary>
        /// Gets or sets a value indicating when to show the spin buttons used for incrementing/decrementing the value.
        /// </summary>
        /// <remarks>
        /// Use the <see cref="SpinButtonDisplay"/> enumeration to specify the value of this property.
        /// </remarks>
        /// <seealso cref="SpinButtonDisplay"/>
        /// <seealso cref="SpinButtonsWidth"/>
        [LocalizedDescription("LD_WDG_WNEP_P_SpinButtonDisplay")]
        [NotifyParentProperty(true)]
        [DefaultValue(Infragistics.Web.UI.GridControls.SpinButtonDisplay.None)]
        public Infragistics.Web.UI.GridControls.SpinButtonDisplay SpinButtonsDisplay
        {
            get
            {
                // Two-level path: the editor's SpinButtons object, then Display.
                object obj = this.GetEditorProp("SpinButtons", "Display");

                // Unboxed as int and cast to the local enum, so the numeric values of the two
                // enums must line up.
                if (obj != null)
                    return (Infragistics.Web.UI.GridControls.SpinButtonDisplay)(int)obj;

                // Null reads as None, matching DefaultValue.
                return Infragistics.Web.UI.GridControls.SpinButtonDisplay.None;
            }
            set
            {
                // Read only for the editor's enum type. When it is null, the new value is not
                // stored.
                object obj = this.GetEditorProp("SpinButtons", "Display");

                if (obj == null)
                    return;

                // Converted by member name into the editor's enum. An unknown name makes
                // Enum.Parse throw.
                object val = Enum.Parse(obj.GetType(), value.ToString());

                this.SetEditorProp(val, "SpinButtons", "Display");
            }
        }
        #endregion //SpinButtonsDisplay

        #region SpinButtonsDelta
        /// <summary>
        /// Gets or sets a value indicating the amount to increment/decrement the value with each click of a spin button.
        /// </summary>
        /// <remarks>
        /// Use the <see cref="SpinButtonsWidth"/> property to specify the width of the spin buttons.
        /// </remarks>
        [LocalizedDescription("LD_WDG_WNEP_P_SpinButtonDelta")]
        [NotifyParentProperty(true)]
        [DefaultValue(1d)]
        public double SpinButtonsDelta
        {
            get
            {
                // Reads SpinButtons.Delta on the editor.
                object obj = this.GetEditorProp("SpinButtons", "Delta");

                // Falls back to 1, matching DefaultValue(1d), so each click changes the value by 1
                // unless set otherwise.
                if (!(obj is double))
                {
                    return 1d;
                }

                return (double)obj;
            }
            set
            {
                // Stored as given. Zero or negative steps are not checked here.
                this.SetEditorProp(value, "SpinButtons", "Delta");

            }
        }
        #endregion //SpinButtonsDelta

        #region SpinButtonsWidth
        /// <summary>
        /// Gets or sets a value indicating the width of the spin buttons only if the <see cref="SpinButtonsDisplay"/> is set to <see cref="SpinButtonDisplay.OnRight"/>
        /// </summary>
        [LocalizedDescription("LD_WDG_WNEP_P_SpinButtonWidth")]
        [NotifyParentProperty(true)]
        [DefaultValue(typeof(Unit), "")]
        public Unit SpinButtonsWidth
        {
            get
            {
                // Reads SpinButtons.Width on the editor.
                object obj = this.GetEditorProp("SpinButtons", "Width");

                // Unit.Empty matches the empty DefaultValue.
                if (!(obj is Unit))
                {
                    return Unit.Empty;
                }

                return (Unit)obj;
            }
            set
            {
                SetEditorProp(value, "SpinButtons", "Width");
            }
        } 
        #endregion //SpinButtonsWidth

        #endregion //Public

        #endregion //Properties

    }
    #endregion //WebNumericEditProvider

    #region WebCurrencyEditProvider
    /// <summary>
    /// This class provides the ability to use a <see cref="Infragistics.WebUI.WebDataInput.WebNumericEdit"/> editor configured for currency as 
    /// an inline editor for a column.  
    /// </summary>
    /// <remarks>
    /// <p class="note">
    /// <strong>Note: </strong>The associated editor will be inserted inline when the column's <see cref="Cell.Editor"/> is requested and 
    /// <see cref="UnboundField.DataType"/> is set to one of the supported data type values for this editor.
    /// </p>
    /// <p class="note">
    /// <strong>Note: </strong>This becomes the active editor when currency editing is requested in when assigned to a HeaderDropDown for a 
    /// column using <see cref="HeaderDropDown.Column.ddType"/>
    /// </p>
    /// <p class="note">
    /// <strong>Note: </strong>Any child columns contained by the column that has <see cref="HeaderDropDown.Column.ddType"/> set to 
    /// <see cref="HeaderDropDown.DropDownType.Calendar"/> will NOT contain an associated <see cref="HeaderDropDown"/>
    /// </p>
    /// </remarks>
    /// <seealso cref="WebNumericEditProvider"/>
    [Obsolete("This class is obsolete. Use the CurrencyEditorProvider instead.", false)]
    public class WebCurrencyEditProvider : WebNumericEditProvider
    {
        #region Constructors

        // constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="WebCurrencyEditProvider"/> class.
        /// </summary>
        public WebCurrencyEditProvider()
        {
            // nothing further.
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="WebCurrencyEditProvider"/> class.
        /// </summary>
        /// <param name="id">The id used to identify this provider instance.</param>
        public WebCurrencyEditProvider(string id) : base(id) 
        { }
        #endregion //Constructors	

        #region Base class overrides

        #region Public

        #region Name
        /// <summary>
        /// Gets the name that identifies the editor that exists within the implementing assembly.
        /// </summary>
        /// <value>The type of the editor name.</value>
        /// <remarks>This should be the type name within the <see cref="ExternalEditorProvider.AssemblyName"/> that will be
        /// loaded and inserted inline of the column as an <see cref="Cell"/> editor.</remarks>
        /// <seealso cref="ExternalEditorProvider.AssemblyName"/>
        /// <seealso cref="ExternalEditorProvider.TypeName"/>
        public override string Name
        {
            get
            {
                // Gives TypeName "Infragistics.WebUI.WebDataInput.WebCurrencyEdit". Type checks,
                // limits and spin settings are inherited unchanged from the numeric provider.
                return "WebCurrencyEdit";
            }
        }
        #endregion //Name

        #endregion //Public

        #endregion //Base class overrides
    }
    #endregion // WebCurrencyEditProvider
}
