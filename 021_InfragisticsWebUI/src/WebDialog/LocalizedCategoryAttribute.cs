/*
 * Gives a design-time category whose shown text CategoryAttribute gets by looking the key up
 * through SR; a key with no resource is shown as is.
 */
using System;
using System.ComponentModel;

namespace Infragistics.WebUI.WebDialog
{
    // Adding support for localization.
    // 
    [AttributeUsage(AttributeTargets.All)]
    internal sealed class LocalizedCategoryAttribute : CategoryAttribute
    {
        public LocalizedCategoryAttribute(string category) : base(category)
        {
        }

        protected override string GetLocalizedString(string value)
        {
            return SR.GetString(value);
        }
    }
}
