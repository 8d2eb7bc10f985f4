/*
 * Defines two client-side video player annotations, a banner and a bookmark, plus a typed bookmark
 * collection. The banner and bookmark are property bags that store their values through GetValue
 * and SetValue under short string keys. Each overrides ToString to report whether any property
 * differs from its default. ToOption first calls ToString and returns an empty string when nothing
 * is set; otherwise it builds a JavaScript object literal from the current values by hand, passing
 * free text through HttpUtility.JavaScriptStringEncode. The collection only narrows the base
 * collection's members to the bookmark type.
 */
using System.Web;
using System.Web.UI;
using Infragistics.Web.UI.Framework;
using System.Collections.Generic;
using System.ComponentModel;

using System;
using System.Globalization;


using System.Drawing.Design;
using System.Web.UI.WebControls;


namespace Infragistics.Web.UI.DisplayControls
{
    /// <summary>
    /// Banner settings kept as keyed values; ToOption turns them into an object literal, and
    /// ToString decides whether there is anything to write at all.
    /// </summary>
    public class VideoPlayerBanner : ClientObjectBase
    {
        #region Members


        /// <summary>
        /// Key under which ImageUrl is stored. Each property in this class has its own key, and two
        /// properties sharing a key would read and write the same stored value.
        /// </summary>
        private string ImageUrl_PROP = "vb0";

        private string Times_PROP = "vb2";

        private string CloseBanner_PROP = "vb3";

        private string Animate_PROP = "vb4";

        private string Visible_PROP = "vb5";

        private string Duration_PROP = "vb6";

        private string Autohide_PROP = "vb7";

        private string HideDelay_PROP = "vb8";

        private string Link_PROP = "vb9";

        private string Width_PROP = "vba";

        private string Height_PROP = "vbb";

        private string Css_PROP = "vbc";

        #endregion //Members


        #region Properties


        #region Public

        #region Images

        #region ImageUrl

        /// <summary>
        /// Gets and sets the Url of the image shown on the banner.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_ImageUrl")]
        [DefaultValue("")]
        [Editor("Infragistics.Web.UI.jQuery.Design.VideoPlayerImageUrlEditor,Infragistics.Web.jQuery.Design, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
        public string ImageUrl
        {
            get
            {
                // The empty-string fallback matches the DefaultValue attribute and the empty check
                // in ToString, so an unset ImageUrl counts as no data and is left out of ToOption.
                return GetValue<string>(this.ImageUrl_PROP, "");
            }
            set
            {
                SetValue(this.ImageUrl_PROP, value);
            }
        }

        #endregion // ImageUrl

        #endregion // Images

        #region Behaior

        /// <summary>
        /// Pipe-separated list read by ToOption: entries that parse as numbers are written as
        /// JavaScript numbers and the rest as quoted strings, so "5|12.5|intro" becomes
        /// times:[5,12.5,'intro'].
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_Show")]
        [DefaultValue("")]
        [Editor("Infragistics.Web.UI.jQuery.Design.StringListWithPipesUITypeEditor,Infragistics.Web.jQuery.Design, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
        public string Times
        {
            get
            {
                return GetValue<string>(this.Times_PROP, "");
            }
            set
            {
                SetValue(this.Times_PROP, value);
            }
        }

        #region CloseBanner

        /// <summary>
        /// Gets and sets whether to show the banner and close for user until media ends or it pauses and after that show it again.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_CloseBanner")]
        [DefaultValue(true)]
        [NotifyParentProperty(true)]
        public bool CloseBanner
        {
            get
            {
                // Defaults to true, and ToString treats only a false value as data, so the default
                // is never written as a change.
                return GetValue<bool>(this.CloseBanner_PROP, true);
            }
            set
            {
                SetValue(this.CloseBanner_PROP, value);
            }
        }

        #endregion // CloseBanner

        #region Animate

        /// <summary>
        /// Gets and sets whether to animate the banner.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_Animate")]
        [DefaultValue(true)]
        [NotifyParentProperty(true)]
        public bool Animate
        {
            get
            {
                return GetValue<bool>(this.Animate_PROP, true);
            }
            set
            {
                SetValue(this.Animate_PROP, value);
            }
        }

        #endregion // Animate

        #region Visible

        /// <summary>
        /// Gets and sets whether to show the banner initially.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_Visible")]
        [DefaultValue(true)]
        [NotifyParentProperty(true)]
        public bool Visible
        {
            get
            {
                // The true fallback mirrors the DefaultValue attribute; ToString counts only false
                // as a change.
                return GetValue<bool>(this.Visible_PROP, true);
            }
            set
            {
                SetValue(this.Visible_PROP, value);
            }
        }

        #endregion // Visible

        #region Duration

        /// <summary>
        /// Gets and sets the duration of the show/hide animation.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_Duration")]
        [DefaultValue(1000)]
        [NotifyParentProperty(true)]
        public int Duration
        {
            get
            {
                // The 1000 fallback is the same value ToString compares against, so a Duration of
                // exactly 1000 alone does not make the banner count as having data.
                return GetValue<int>(this.Duration_PROP, 1000);
            }
            set
            {
                SetValue(this.Duration_PROP, value);
            }
        }

        #endregion // Duration

        #region Autohide
        [LocalizedDescription("LD_P_VP_VB_Autohide")]
        [DefaultValue(false)]
        [NotifyParentProperty(true)]

        public bool Autohide
        {
            get
            {
                // False by default; ToString treats true as data, and ToOption writes the flag in
                // either state.
                return GetValue<bool>(this.Autohide_PROP, false);
            }
            set
            {
                SetValue(this.Autohide_PROP, value);
            }
        }

        #endregion // Autohide

        #region HideDelay

        /// <summary>
        /// Gets and sets the delay to hide the banner after the mouse leave the banner.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_HideDelay")]
        [DefaultValue(10000)]
        [NotifyParentProperty(true)]
        public int HideDelay
        {
            get
            {
                // The 10000 fallback is repeated in ToString as the unchanged value; both must
                // change together.
                return GetValue<int>(this.HideDelay_PROP, 10000);
            }
            set
            {
                SetValue(this.HideDelay_PROP, value);
            }
        }

        #endregion // HideDelay

        #region Link

        /// <summary>
        /// Gets and sets the Url of the banner's Link.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_Link")]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        [Editor("Infragistics.Web.UI.jQuery.Design.LinkUrlEditor,Infragistics.Web.jQuery.Design, Version=13.1.20131.2107, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))]
        public string Link
        {
            get
            {
                // The empty fallback lets ToOption leave out the link key and lets ToString treat
                // the banner as unchanged.
                return GetValue<string>(this.Link_PROP, "");
            }
            set
            {
                SetValue(this.Link_PROP, value);
            }
        }
        #endregion // Link
        #endregion // Behaior

        #region Appearance

        #region Css

        /// <summary>
        /// Gets and sets the css class used for the wrapper html element.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_Css")]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        public string Css
        {
            get
            {
                // An empty class name is skipped by ToOption and counts as unchanged in ToString.
                return GetValue<string>(this.Css_PROP, "");
            }
            set
            {
                SetValue(this.Css_PROP, value);
            }
        }

        #endregion // Css

        #region Width

        /// <summary>
        /// Gets and sets the Width of the Banner
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_Width")]
        [DefaultValue(typeof(Unit), "")]
        [NotifyParentProperty(true)]
        public Unit Width
        {
            get
            {
                // Unit.Empty is the unset state: ToOption writes a width only when it is not
                // empty, and ToString compares against Unit.Empty.
                return GetValue(this.Width_PROP, Unit.Empty);
            }
            set
            {
                SetValue(this.Width_PROP, value);
            }
        }

        #endregion // Width

        #region Height

        /// <summary>
        /// Gets and sets the Height of the Banner.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VB_Height")]
        [DefaultValue(typeof(Unit), "")]
        [NotifyParentProperty(true)]
        public Unit Height
        {
            get
            {
                return GetValue(this.Height_PROP, Unit.Empty);
            }
            set
            {
                SetValue(this.Height_PROP, value);
            }
        }

        #endregion // Height

        #endregion // Appearance
        #endregion // Public

        #endregion // Properties
        /// <summary>
        /// Builds a JavaScript object literal one key at a time. Optional strings and units are
        /// added only when set, while hidedelay, duration and the four flags are always written.
        /// For example, with only ImageUrl "a.png" set the result is
        /// {imageUrl:'a.png',hidedelay:10000,duration:1000,closeBanner:true,animate:true,visible:true,autohide:false}.
        /// </summary>
        protected override string ToOption()
        {
            // ToString returns empty when there is no view state or every property is at its
            // default, so such a banner produces no options at all.
            if (string.IsNullOrEmpty(this.ToString()))
            {
                return string.Empty;
            }
            string serializedGridFeature = "{";
            if (!string.IsNullOrEmpty(this.ImageUrl))
            {
                // JavaScriptStringEncode escapes quotes and backslashes so the value cannot end
                // the single-quoted literal early.
                serializedGridFeature += "imageUrl:'" + HttpUtility.JavaScriptStringEncode(this.ImageUrl) + "',";
            }
            // Any non-empty Times enters this branch, even one holding only separators: "|" splits
            // into no entries and writes times:[].
            if (this.Times != string.Empty)
            {
                string times = "times:[";
                // RemoveEmptyEntries drops blanks between pipes, so "5||10" gives two entries, not
                // three.
                string[] value = this.Times.Split(new char[] { '|' }, StringSplitOptions.RemoveEmptyEntries);
                for (int i = 0; i < value.Length; i++)
                {
                    // A comma goes before every entry except the first, so no trailing comma is
                    // left inside the brackets.
                    if (i != 0)
                    {
                        times += ",";
                    }
                    double number;
                    string entry = value[i].Trim();
                    // The invariant culture makes "12.5" parse as a number on any server culture;
                    // the trimmed text is written unquoted, so " 12.5 " becomes 12.5.
                    if (double.TryParse(entry, NumberStyles.Float, CultureInfo.InvariantCulture, out number))
                    {
                        times += entry;
                    }
                    else
                    {
                        // Non-numeric entries are quoted from the untrimmed text, so any spaces
                        // around the pipes stay inside the string.
                        times += "'" + HttpUtility.JavaScriptStringEncode(value[i]) + "'";
                    }
                }
                times +="],";
                serializedGridFeature += times;

            }
            // The numeric values are written raw even when they hold their defaults, so the client
            // always receives them.
            serializedGridFeature += "hidedelay:" + this.HideDelay.ToString() + ",";

            serializedGridFeature += "duration:" + this.Duration.ToString() + ",";

            // bool.ToString gives "True" or "False", and lowering the case turns these into
            // JavaScript's true and false literals.
            serializedGridFeature += "closeBanner:" + this.CloseBanner.ToString().ToLower() + ",";

            serializedGridFeature += "animate:" + this.Animate.ToString().ToLower() + ",";
            serializedGridFeature += "visible:" + this.Visible.ToString().ToLower() + ",";
            serializedGridFeature += "autohide:" + this.Autohide.ToString().ToLower() + ",";

            if (!string.IsNullOrEmpty(this.Link))
            {
                serializedGridFeature += "link:'" + HttpUtility.JavaScriptStringEncode(this.Link) + "',";
            }
            // Unit.ToString gives text such as "200px" or "50%", which is written as a quoted
            // string.
            if (!this.Width.IsEmpty)
            {
                serializedGridFeature += "width:'" + this.Width.ToString() + "',";
            }
            if (!this.Height.IsEmpty)
            {
                serializedGridFeature += "height:'" + this.Height.ToString() + "',";
            }
                
                if (!string.IsNullOrEmpty(this.Css))
                {
                    serializedGridFeature += "css:'" + HttpUtility.JavaScriptStringEncode(this.Css) + "',";
                }
                // Every key ends with a comma, and the autohide key is always written, so a
                // trailing comma is always present here and is removed before the brace closes.
                if (serializedGridFeature.EndsWith(","))
                {
                    serializedGridFeature = serializedGridFeature.Substring(0, serializedGridFeature.Length - 1);
                }

                serializedGridFeature += "}";

                return serializedGridFeature;
            
        }


        /// <summary>
        /// Returns a "has data" marker when any property differs from its default and an empty
        /// string otherwise; ToOption relies on this empty result to skip serialization.
        /// </summary>
        public override string ToString()
        {
            // Without view state no property has been stored, so the banner is reported as empty
            // without reading any values.
            if (!this.HasViewState)
            {
                return string.Empty;
            }
            // Each comparison repeats the fallback used by that property's getter; a default added
            // or changed in a getter must also be updated here.
            if (this.Height != Unit.Empty ||
                this.Width != Unit.Empty ||
                this.Duration != 1000 ||
                this.HideDelay != 10000 ||          
                this.Link != string.Empty ||
                this.ImageUrl != string.Empty ||
                this.Css != string.Empty ||
                this.Autohide ||
                !this.CloseBanner ||
                !this.Visible ||
                !this.Animate ||
                this.Times != string.Empty)            
            {
                // Prefers the localized marker text and falls back to the literal "(Has Data)"
                // when the resource is null or empty.
                string hasData = SR.GetString("LD_HasData");
                if (hasData != null && hasData.Length != 0)
                {
                    return hasData;
                }

                return "(Has Data)";
            }
            return string.Empty;
        }
    }

    /// <summary>
    /// Bookmark settings stored under their own keys, separate from the banner's; they are
    /// serialized to a three-key object literal.
    /// </summary>
    public class VideoPlayerBookmark : ClientObjectBase
    {
        #region Members
        /// <summary>
        /// The same key strings as the banner are used here, but each object stores its own values,
        /// so the two classes do not clash.
        /// </summary>
        private string Time_PROP = "vb0";

        private string Title_PROP = "vb1";

        private string Description_PROP = "vb2";

        private string Disabled_PROP = "vb3";

        #endregion //Members

        #region Properties

        #region Public
        #region Behaior

        #region Value

        /// <summary>
        /// Gets and sets the value that the time indicator shows as popup when mouse move on.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VBa_Value")]
        [DefaultValue(0)]
        [NotifyParentProperty(true)]
        public int Time
        {
            get
            {
                return GetValue<int>(this.Time_PROP, 0);
            }
            set
            {
                SetValue(this.Time_PROP, value);
            }
        }

        #endregion // Value
       

        #region Title

        /// <summary>
        /// Gets and sets the title of the bookmark.
        /// </summary>
        [LocalizedDescription("LD_P_VP_VBa_Title")]
        [DefaultValue("")]
        [NotifyParentProperty(true)]
        public string Title
        {
            get
            {
                return GetValue<string>(this.Title_PROP, "");
            }
            set
            {
                SetValue(this.Title_PROP, value);
            }
        }

        #endregion // Title

       

        #region Disabled

        /// <summary>
        /// Gets and sets whether the bookmark is disaples or not
        /// </summary>
        [LocalizedDescription("LD_P_VP_VBa_Disabled")]
        [DefaultValue(false)]
        [NotifyParentProperty(true)]
        public bool Disabled
        {
            get
            {
                return GetValue<bool>(this.Disabled_PROP, false);
            }
            set
            {
                SetValue(this.Disabled_PROP, value);
            }
        }

        #endregion // Disabled
        #endregion // Behaior

        #endregion // Public

        #endregion // Properties
        /// <summary>
        /// Always writes time, title and disabled once ToString reports data; for Time 5, Title
        /// "Intro" and Disabled false the result is {time:5,title:'Intro',disabled:false}.
        /// </summary>
        protected override string ToOption()
        {
            if (this.ToString() == string.Empty)
            {
                return string.Empty;
            }
            string serializedGridFeature = "{";
            // The time is written unquoted as an integer, with no separator after it; the next key
            // supplies its own leading comma.
            serializedGridFeature += "time:" + this.Time;
           
            // The title is always written and quoted, so a bookmark with only Time set still sends
            // title:''.
            serializedGridFeature += ",title:'" + HttpUtility.JavaScriptStringEncode(this.Title) + "',";

            // Lower-casing the bool turns it into a JavaScript literal; no comma follows, because
            // this is the last key before the closing brace.
            serializedGridFeature += "disabled:" + this.Disabled.ToString().ToLower();
           

                serializedGridFeature += "}";

                return serializedGridFeature;
            
        }


        /// <summary>
        /// Unlike the banner, this does not check HasViewState; it looks only at whether Disabled,
        /// Title or Time differs from its default.
        /// </summary>
        public override string ToString()
        {
            if (this.Disabled ||
                !string.IsNullOrEmpty(this.Title) ||
                this.Time != 0)
            {
                string hasData = SR.GetString("LD_HasData");
                if (hasData != null && hasData.Length != 0)
                {
                    return hasData;
                }

                return "(Has Data)";

            }
            return string.Empty;
        }
    }

    /// <summary>
    /// Typed bookmark collection: each member only forwards to ClientObjectCollection with a
    /// VideoPlayerBookmark argument, so the compiler checks the element type.
    /// </summary>
    public class VideoPlayerBookmarkCollection : ClientObjectCollection
    {
        public VideoPlayerBookmarkCollection() { }

        /// <summary>
        /// Passes the owning player to the base collection; the parameterless constructor sets no
        /// owner.
        /// </summary>
        public VideoPlayerBookmarkCollection(WebVideoPlayer owner)
            : base(owner) 
        { 
        }

        /// <summary>
        /// Adds the specified item.
        /// </summary>
        /// <param name="item">The item.</param>
        public void Add(VideoPlayerBookmark item)
        {
            base.Add(item);
        }
        /// <summary>
        /// Returns the index of the specified item.
        /// </summary>
        /// <param name="item">The item.</param>
        /// <returns></returns>
        public int IndexOf(VideoPlayerBookmark item)
        {
            return base.IndexOf(item);
        }

        /// <summary>
        /// Inserts the specified index.
        /// </summary>
        /// <param name="index">The index.</param>
        /// <param name="item">The item.</param>
        public void Insert(int index, VideoPlayerBookmark item)
        {
            base.Insert(index, item);
        }
        /// <summary>
        /// Determines whether [contains] [the specified item].
        /// </summary>
        /// <param name="item">The item.</param>
        /// <returns>
        /// <c>true</c> if [contains] [the specified item]; otherwise, <c>false</c>.
        /// </returns>
        public bool Contains(VideoPlayerBookmark item)
        {
            return base.Contains(item);
        }

        /// <summary>
        /// Removes the specified item.
        /// </summary>
        /// <param name="item">The item.</param>
        public void Remove(VideoPlayerBookmark item)
        {
            base.Remove(item);
        }

        /// <summary>
        /// Hides the base indexer so that reads return VideoPlayerBookmark; the cast fails if the
        /// list holds another type.
        /// </summary>
        public new VideoPlayerBookmark this[int index]
        {
            get { return (VideoPlayerBookmark)List[index]; }
            set
            {
                // The setter replaces the item by removing it and inserting the new one at the
                // same index, so the count does not change and the new item takes the old item's
                // position.
                base.RemoveAt(index);
                base.Insert(index, value);
            }
        }

    }
}
