/*
 * Gives a design-time description whose key becomes its SR resource string on the first read of
 * Description.
 */
using System;
using System.ComponentModel;

namespace Infragistics.WebUI.WebDialog
{
    // Adding support for localization.
    // 
    [AttributeUsage(AttributeTargets.All)]
    internal sealed class LocalizedDescriptionAttribute : DescriptionAttribute
    {
        bool loaded;

        public LocalizedDescriptionAttribute(string description) : base(description)
        {
        }		

        public override string Description
        {
            get 
            {
                if (!loaded) 
                {
                    // Marked first so the lookup runs once; later reads return the stored text,
                    // and a key with no resource stays unchanged.
                    loaded = true;
					DescriptionValue = SR.GetString(base.Description);
                }
                return base.Description;
            }
        }        
    }
}
