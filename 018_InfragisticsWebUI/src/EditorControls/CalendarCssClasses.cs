using System;
using System.Text;
using System.ComponentModel;
using System.Web.UI;
using Infragistics.Web.UI.Framework;

namespace Infragistics.Web.UI.EditorControls
{
    /// <summary>
    /// Specifies the CSS classes for the elements of the month calendar.
    /// </summary>
    public class CalendarCssClasses
    {
        #region Member Variables
        /// <summary>
        /// Each key is "CS" followed by a number from 0 to 23. Reset and IsEmpty do not use these
        /// constants; they rebuild the keys as ID + i. Any new class must therefore take the next
        /// number in this sequence, and NumberOfProps must be raised to match.
        /// </summary>
        private const string HeaderCssClassID = "CS0";
        private const string FooterCssClassID = "CS1";
        private const string HoverFooterCssClassID = "CS2";
        private const string PressedFooterCssClassID = "CS3";
        private const string DayOfTheWeekCssClassID = "CS4";
        private const string NextPrevButtonCssClassID = "CS5";
        private const string HoverNextPrevButtonCssClassID = "CS6";
        private const string PressedNextPrevButtonCssClassID = "CS7";
        private const string MonthYearCssClassID = "CS8";
        private const string HoverMonthYearCssClassID = "CS9";
        private const string PressedMonthYearCssClassID = "CS10";
        private const string WeekNumberCssClassID = "CS11";
        /// <summary>
        /// For example, i = 12 in the Reset loop builds "CS" + 12 = "CS12". That is this key, so
        /// the loop clears DayCssClass even though its property is declared earlier in the file
        /// than some lower-numbered ones.
        /// </summary>
        private const string DayCssClassID = "CS12";
        private const string WeekendDayCssClassID = "CS13";
        private const string OtherMonthDayCssClassID = "CS14";
        private const string TodayDayCssClassID = "CS15";
        private const string HoverDayCssClassID = "CS16";
        private const string SelectedDayCssClassID = "CS17";
        private const string FocusDayCssClassID = "CS18";
        private const string DisabledDayCssClassID = "CS19";
        private const string DropDownListCssClassID = "CS20";
        private const string ListItemCssClassID = "CS21";
        private const string HoverListItemCssClassID = "CS22";
        /// <summary>
        /// "CS23" is the highest key. With NumberOfProps at 24, the loops run i from 0 to 23 and
        /// reach it.
        /// </summary>
        private const string SelectedListItemCssClassID = "CS23"; 
        #endregion

        #region Constructor

        /// <summary>
        /// The owner holds the actual values, and this class keeps none of its own. Without an
        /// owner, getters return an empty string, and setters, Reset and IsEmpty do nothing.
        /// </summary>
        internal CalendarCssClasses( RunBot owner )
        {
            // The owner is only set here, and the class has no way to replace it.
            this._owner = owner;
        }
        #endregion

        #region HeaderCssClass
       /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the month calendar header.
       /// </summary>
       /// <value>The name of the CSS class used for formatting the month calendar header.</value>
        [LocalizedDescription("LD_CalendarCssClasses_HeaderCssClass")]
        [DefaultValue("")]
        [NotifyParentProperty( true )]
        public string HeaderCssClass
        {
            get
            {
                // Goes through GetValue, so a missing owner or an unset key gives an empty string.
                return this.GetValue(CalendarCssClasses.HeaderCssClassID);
            }
            set
            {
                // Goes through SetValue. A value that contains a comma or a quote throws before
                // anything is stored.
                this.SetValue(CalendarCssClasses.HeaderCssClassID, value);
            }
        } 
        #endregion

        #region FooterCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the month calendar footer.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the month calendar footer.</value>
        [NotifyParentProperty( true )]        
        [LocalizedDescription("LD_CalendarCssClasses_FooterCssClass")]
        [DefaultValue("")]
        public string FooterCssClass
        {
            get
            {
                // Key "CS1".
                return this.GetValue(CalendarCssClasses.FooterCssClassID);
            }
            set
            {
                // Stores under "CS1" after the comma and quote check.
                this.SetValue(CalendarCssClasses.FooterCssClassID, value);
            }
        }
        #endregion FooterCssClass

        #region HoverFooterCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the month calendar footer when the mouse is over it.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the month calendar footer when the mouse is over it.</value>
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_CalendarCssClasses_HoverFooterCssClass")]
        [DefaultValue("")]
        public string HoverFooterCssClass
        {
            get
            {
                // Key "CS2". This is the hover variant of the footer class, kept under its own
                // key.
                return this.GetValue(CalendarCssClasses.HoverFooterCssClassID);
            }
            set
            {
                // Stores under "CS2".
                this.SetValue(CalendarCssClasses.HoverFooterCssClassID, value);
            }
        }
        #endregion HoverFooterCssClass

        #region PressedFooterCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the month calendar footer when it is pressed.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the month calendar footer when it is pressed.</value>
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_CalendarCssClasses_PressedFooterCssClass")]
        [DefaultValue("")]
        public string PressedFooterCssClass
        {
            get
            {
                // Key "CS3".
                return this.GetValue(CalendarCssClasses.PressedFooterCssClassID);
            }
            set
            {
                // Stores under "CS3".
                this.SetValue(CalendarCssClasses.PressedFooterCssClassID, value);
            }
        } 
        #endregion PressedFooterCssClass
        
        #region DayOfTheWeekCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the day of the week row.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the day of the week row.</value>
        [NotifyParentProperty(true)]
        [LocalizedDescription("LD_CalendarCssClasses_DayOfTheWeekCssClass")]
        [DefaultValue("")]
        public string DayOfTheWeekCssClass
        {
            get
            {
                // Key "CS4".
                return this.GetValue(CalendarCssClasses.DayOfTheWeekCssClassID);
            }
            set
            {
                // Stores under "CS4".
                this.SetValue(CalendarCssClasses.DayOfTheWeekCssClassID, value);
            }
        }
        #endregion DayOfTheWeekCssClass

        #region DayCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the day cells.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the day cells.</value>
        [LocalizedDescription("LD_CalendarCssClasses_DayCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string DayCssClass
        {
            get
            {
                // Key "CS12".
                return this.GetValue(CalendarCssClasses.DayCssClassID);
            }
            set
            {
                // Stores under "CS12".
                this.SetValue(CalendarCssClasses.DayCssClassID, value);
            }
        }
        #endregion DayCssClass

        #region HoverDayCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the day cells when the mouse is over them.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the day cells when the mouse is over them.</value>
        [LocalizedDescription("LD_CalendarCssClasses_HoverDayCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string HoverDayCssClass
        {
            get
            {
                // Key "CS16".
                return this.GetValue(CalendarCssClasses.HoverDayCssClassID);
            }
            set
            {
                // Stores under "CS16".
                this.SetValue(CalendarCssClasses.HoverDayCssClassID, value);
            }
        }
        #endregion HoverDayCssClass

        #region WeekendDayCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the cell of a weekend day.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the cell of a weekend day.</value>
        [LocalizedDescription("LD_CalendarCssClasses_WeekendDayCssClass")]
        [NotifyParentProperty(true)]
        [DefaultValue("")]
        public string WeekendDayCssClass
        {
            get
            {
                // Key "CS13".
                return this.GetValue(CalendarCssClasses.WeekendDayCssClassID);
            }
            set
            {
                // Stores under "CS13".
                this.SetValue(CalendarCssClasses.WeekendDayCssClassID, value);
            }
        }
        #endregion WeekendDayCssClass       

        #region OtherMonthDayCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the days of the following and previous months.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the days of the following and previous months.</value>
        [LocalizedDescription("LD_CalendarCssClasses_OtherMonthDayCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string OtherMonthDayCssClass
        {
            get
            {
                // Key "CS14".
                return this.GetValue(CalendarCssClasses.OtherMonthDayCssClassID);
            }
            set
            {
                // Stores under "CS14".
                this.SetValue(CalendarCssClasses.OtherMonthDayCssClassID, value);
            }
        }
        #endregion OtherMonthDayCssClass       

        #region TodayDayCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the cell of today.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the cell of today.</value>
        [LocalizedDescription("LD_CalendarCssClasses_TodayDayCssClass")]
        [NotifyParentProperty(true)]
        [DefaultValue("")]
        public string TodayDayCssClass
        {
            get
            {
                // Key "CS15".
                return this.GetValue(CalendarCssClasses.TodayDayCssClassID);
            }
            set
            {
                // Stores under "CS15".
                this.SetValue(CalendarCssClasses.TodayDayCssClassID, value);
            }
        }     
        #endregion TodayDayCssClass

        #region SelectedDayCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the selected days.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the selected days.</value>
        [LocalizedDescription("LD_CalendarCssClasses_SelectedDayCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string SelectedDayCssClass
        {
            get
            {
                // Key "CS17".
                return this.GetValue(CalendarCssClasses.SelectedDayCssClassID);
            }
            set
            {
                // Stores under "CS17".
                this.SetValue(CalendarCssClasses.SelectedDayCssClassID, value);
            }
        }
        #endregion SelectedDayCssClass       

        #region FocusDayCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the day with focus.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the day with focus.</value>
        [LocalizedDescription("LD_CalendarCssClasses_FocusDayCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string FocusDayCssClass
        {
            get
            {
                // Key "CS18".
                return this.GetValue(CalendarCssClasses.FocusDayCssClassID);
            }
            set
            {
                // Stores under "CS18".
                this.SetValue(CalendarCssClasses.FocusDayCssClassID, value);
            }
        }
        #endregion FocusDayCssClass               

        #region DisabledDayCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the disabled days.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the disabled days.</value>
        [LocalizedDescription("LD_CalendarCssClasses_DisabledDayCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string DisabledDayCssClass
        {
            get
            {
                // Key "CS19".
                return this.GetValue(CalendarCssClasses.DisabledDayCssClassID);
            }
            set
            {
                // Stores under "CS19".
                this.SetValue(CalendarCssClasses.DisabledDayCssClassID, value);
            }
        }
        #endregion DisabledDayCssClass

        #region WeekNumberCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the week numbers.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the week numbers.</value>
        [LocalizedDescription("LD_CalendarCssClasses_WeekNumberCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string WeekNumberCssClass
        {
            get
            {
                // Key "CS11".
                return this.GetValue(CalendarCssClasses.WeekNumberCssClassID);
            }
            set
            {
                // Stores under "CS11".
                this.SetValue(CalendarCssClasses.WeekNumberCssClassID, value);
            }
        }
        #endregion WeekNumberCssClass

        #region NextPrevButtonCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the navigation buttons.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the navigation buttons.</value>
        [LocalizedDescription("LD_CalendarCssClasses_NextPrevButtonCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string NextPrevButtonCssClass
        {
            get
            {
                // Key "CS5".
                return this.GetValue(CalendarCssClasses.NextPrevButtonCssClassID);
            }
            set
            {
                // Stores under "CS5".
                this.SetValue(CalendarCssClasses.NextPrevButtonCssClassID, value);
            }
        }
        #endregion NextPrevButtonCssClass

        #region HoverNextPrevButtonCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the navigation buttons when the mouse is over them.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the navigation buttons when the mouse is over them.</value>
        [LocalizedDescription("LD_CalendarCssClasses_HoverNextPrevButtonCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string HoverNextPrevButtonCssClass
        {
            get
            {
                // Key "CS6".
                return this.GetValue(CalendarCssClasses.HoverNextPrevButtonCssClassID);
            }
            set
            {
                // Stores under "CS6".
                this.SetValue(CalendarCssClasses.HoverNextPrevButtonCssClassID, value);
            }
        }
        #endregion HoverNextPrevButtonCssClass

        #region PressedNextPrevButtonCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the navigation buttons when they are pressed.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the navigation buttons when they are pressed.</value>
        [LocalizedDescription("LD_CalendarCssClasses_PressedNextPrevButtonCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string PressedNextPrevButtonCssClass
        {
            get
            {
                // Key "CS7".
                return this.GetValue(CalendarCssClasses.PressedNextPrevButtonCssClassID);
            }
            set
            {
                // Stores under "CS7".
                this.SetValue(CalendarCssClasses.PressedNextPrevButtonCssClassID, value);
            }
        }
        #endregion PressedNextPrevButtonCssClass

        #region MonthYearCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the elements that allow going to a specified month or year.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the elements that allow going to a specified month or year.</value>
        [LocalizedDescription("LD_CalendarCssClasses_MonthYearCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string MonthYearCssClass
        {
            get
            {
                // Key "CS8".
                return this.GetValue(CalendarCssClasses.MonthYearCssClassID);
            }
            set
            {
                // Stores under "CS8".
                this.SetValue(CalendarCssClasses.MonthYearCssClassID, value);
            }
        }
        #endregion MonthYearCssClass

        #region HoverMonthYearCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the elements that allow going to a specified month or year when the mouse is over them.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the elements that allow going to a specified month or year when the mouse is over them.</value>
        [LocalizedDescription("LD_CalendarCssClasses_HoverMonthYearCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string HoverMonthYearCssClass
        {
            get
            {
                // Key "CS9".
                return this.GetValue(CalendarCssClasses.HoverMonthYearCssClassID);
            }
            set
            {
                // Stores under "CS9".
                this.SetValue(CalendarCssClasses.HoverMonthYearCssClassID, value);
            }
        }
        #endregion HoverMonthYearCssClass

        #region PressedMonthYearCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the elements that allow going to a specified month or year when they are pressed.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the elements that allow going to a specified month or year when they are pressed.</value>
        [LocalizedDescription("LD_CalendarCssClasses_PressedMonthYearCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string PressedMonthYearCssClass
        {
            get
            {
                // Key "CS10".
                return this.GetValue(CalendarCssClasses.PressedMonthYearCssClassID);
            }
            set
            {
                // Stores under "CS10".
                this.SetValue(CalendarCssClasses.PressedMonthYearCssClassID, value);
            }
        }
        #endregion PressedMonthYearCssClass             

        #region DropDownListCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the dropdown lists for months and years.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the dropdown lists for months and years.</value>
        [LocalizedDescription("LD_CalendarCssClasses_DropDownListCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string DropDownListCssClass
        {
            get
            {
                // Key "CS20".
                return this.GetValue(CalendarCssClasses.DropDownListCssClassID);
            }
            set
            {
                // Stores under "CS20".
                this.SetValue(CalendarCssClasses.DropDownListCssClassID, value);
            }
        }

        #endregion DropDownListCssClass

        #region ListItemCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the list items.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the list items.</value>
        [LocalizedDescription("LD_CalendarCssClasses_ListItemCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string ListItemCssClass
        {
            get
            {
                // Key "CS21".
                return this.GetValue(CalendarCssClasses.ListItemCssClassID);
            }
            set
            {
                // Stores under "CS21".
                this.SetValue(CalendarCssClasses.ListItemCssClassID, value);
            }
        }
        #endregion ListItemCssClass

        #region HoverListItemCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the list items when the mouse is over them.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the list items when the mouse is over them.</value>
        [LocalizedDescription("LD_CalendarCssClasses_HoverListItemCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string HoverListItemCssClass
        {
            get
            {
                // Key "CS22".
                return this.GetValue(CalendarCssClasses.HoverListItemCssClassID);
            }
            set
            {
                // Stores under "CS22".
                this.SetValue(CalendarCssClasses.HoverListItemCssClassID, value);
            }
        } 
        #endregion HoverListItemCssClass

        #region SelectedListItemCssClass
        /// <summary>
        /// Gets or sets the name of the CSS class used for formatting the selected list item.
        /// </summary>
        /// <value>The name of the CSS class used for formatting the selected list item.</value>
        [LocalizedDescription("LD_CalendarCssClasses_SelectedListItemCssClass")]
        [NotifyParentProperty( true )]
        [DefaultValue("")]
        public string SelectedListItemCssClass
        {
            get
            {
                // Key "CS23", the last key that the loops reach.
                return this.GetValue(CalendarCssClasses.SelectedListItemCssClassID);
            }
            set
            {
                // Stores under "CS23".
                this.SetValue(CalendarCssClasses.SelectedListItemCssClassID, value);
            }
        }
        #endregion SelectedListItemCssClass

        #region Base Implementation

        /// <summary>
        /// All getters read through here. An empty string is both the value returned with no owner
        /// and the default passed to the owner, so callers can use Length without a null check for
        /// unset keys.
        /// </summary>
        internal string GetValue(string id)
        {
            if (this._owner != null)
            {
                // string.Empty is the fallback the owner returns when the key has no value.
                return this._owner.GetValue(id, string.Empty);
            }

            // With no owner, every class reads as empty, which is also what makes IsEmpty report
            // true.
            return string.Empty;
        }

        /// <summary>
        /// All setters and Reset write through here, so every stored value has passed the character
        /// check.
        /// </summary>
        internal void SetValue(string id, string val)
        {
            // With no owner, the value is dropped without validation, so even an invalid value
            // does not throw.
            if (this._owner == null) return;
            
            #region Validate the value to deny css expressions
            // A null value skips the check and reaches the owner as null. An empty string passes,
            // because it contains none of the rejected characters. Any comma, double quote or
            // single quote anywhere in the value is rejected.
            if (val != null && ( val.IndexOf(',') >= 0 || val.IndexOf('"') >= 0 || val.IndexOf('\'') >= 0 ) )
            {
                // The exception message is a localized resource string.
                string msg = SR.GetString("LS_CalendarCssClasses_CssValueException");
                // The throw happens before the owner's SetValue, so a rejected value leaves the
                // earlier value in place.
                throw new NotSupportedException( msg );
            }
            #endregion 

            // Reached only with an owner present and a value that passed the check.
            this._owner.SetValue(id, val);
        }

        /// <summary>
        /// Clears all 24 keys by building "CS" + i for i from 0 to 23.
        /// </summary>
        public void Reset()
        {
            // With no owner, there is nothing to clear.
            if (this._owner == null) return;

            // The bound is NumberOfProps and not the constants, so a key numbered 24 or higher
            // would be skipped.
            for (int i = 0; i < CalendarCssClasses.NumberOfProps; i++)
            {
                // Only non-empty keys are written. Keys that are already empty get no SetValue
                // call at all.
                if (this.GetValue(CalendarCssClasses.ID + i).Length > 0)
                {
                    // An empty string passes the character check, so Reset cannot throw from
                    // validation.
                    this.SetValue(CalendarCssClasses.ID + i, string.Empty);
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether all values are empty
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public bool IsEmpty
        {
            // Scans the same 24 keys that Reset clears, so after Reset this returns true.
            get
            {
                // With no owner, every value reads as empty, so the result is true.
                if (this._owner == null) return true;

                // Stops at the first non-empty key. The worst case is 24 reads.
                for (int i = 0; i < CalendarCssClasses.NumberOfProps; i++)
                {
                    if (this.GetValue(CalendarCssClasses.ID + i).Length > 0)
                    {
                        // A single non-empty class is enough to return false.
                        return false;
                    }
                }
                // Reached only when all 24 keys read as empty strings.
                return true;
            }
        }

        /// <summary>
        /// Returns a <see cref="System.String"/> that represents the current <see cref="System.Object"/>.
        /// </summary>
        /// <returns>The string of the current properties for this class.</returns>
        public override string ToString()
        {
            // Gives an empty string when nothing is set, and a localized marker string otherwise.
            // The class names themselves are never listed.
            if (this.IsEmpty)
                return string.Empty;
            else
                return SR.GetString("LD_HasData");
        }

        #endregion

        #region Fields

        /// <summary>
        /// The store for all values. It stays null when the constructor receives null, and every
        /// member checks for that case.
        /// </summary>
        private Infragistics.Web.UI.Framework.RunBot _owner;

        /// <summary>
        /// This prefix must match the start of every key constant for the loops to reach the same
        /// keys that the properties use.
        /// </summary>
        private const string ID = "CS";
        /// <summary>
        /// This must equal the number of key constants, 24 for "CS0" to "CS23". A smaller value
        /// leaves the highest keys out of Reset and IsEmpty.
        /// </summary>
        private const int NumberOfProps = 24;

        #endregion
    }
}
