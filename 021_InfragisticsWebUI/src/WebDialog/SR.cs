using System;

namespace Infragistics.WebUI.WebDialog
{
	// Adding support for localization.
	// 
	internal sealed class SR 
	{
		// Retrieving culture-specific resources
		private static SR loader;
		/// <summary>
		/// The one instance is created lazily by GetLoader and holds the ResourceManager for the
		/// assembly's embedded Strings resources.
		/// </summary>
		private System.Resources.ResourceManager resources;	

		private SR() 
		{
			// hard coding the assemly name
			string baseName = "Infragistics.WebUI.WebSchedule.Strings";

			// Since we're working with embedded resources, we have to make sure to use the assembly
			// that the resources were embedded in, not the executing assembly.
			this.resources = new System.Resources.ResourceManager(baseName, this.GetType().Assembly);
		}

		private static SR GetLoader() 
		{
			// The check outside the lock skips locking once the loader exists, and the check
			// inside stops two threads that both saw null from creating two.
			if (SR.loader == null) 
			{
				lock(typeof(SR)) 
				{
					// This double-check makes sure that only one thread can enter the
					// critical section at a time, and that a single thread can enter the
					// critical section multiple times.
					//
					if (SR.loader == null) 
						SR.loader = new SR();
				}
			}

			return SR.loader;
		}

        /// <summary>
        /// Gets the localized string for the current culture.
        /// </summary>
        /// <param name="name">Name of the resource string.</param>
        /// <returns>the resourced string</returns>
		public static string GetString(string name) 
		{
			// A null culture makes ResourceManager use the current UI culture.
			return GetString(null, name);
		}

		/// <summary>
		/// Format the culture specific string.
		/// </summary>
		/// <param name="name">
		/// Name of the resource string.
		/// </param>
		/// <param name="args">
		/// The arguments to the formatted string.
		/// </param>
		/// <returns>
		/// Formatted localized string in the current culture.
		/// </returns>
		public static string GetString(string name, params object[] args) 
		{
			return GetString(null, name, args);
		}

		/// <summary>
		/// Gets localized message for the specified culture. 
		/// </summary>
		/// <param name="culture">The culture to use.</param>
		/// <param name="name">Name of the resource string to return.</param>
		/// <returns>The message for the specified culture.</returns>
		public static string GetString(System.Globalization.CultureInfo culture, string name) 
		{
            // The cast picks the params overload and passes a null array, so no formatting is
            // done.
            return GetString(culture, name, (object[])null);
		}
        
		/// <summary>
		/// Format the culture specific string.
		/// </summary>
		/// <param name="culture">The culture to use.</param>
		/// <param name="name">
		/// Name of the resource string.
		/// </param>
		/// <param name="args">
		/// The arguments to the formatted string, if any.
		/// </param>
		/// <returns>
		/// Formatted localized string in the specified culture.
		/// </returns>
		public static string GetString(System.Globalization.CultureInfo culture, string name, params object[] args) 
		{
			SR loader = SR.GetLoader();
			if (loader == null) 
				return null;

			string s = loader.resources.GetString(name, culture);

			// The string is formatted only when there are arguments, so a resource holding literal
			// braces is left alone when none are given.
			if (s != null && args != null && args.Length > 0)
				s = String.Format(s, args);

			// A missing resource returns its key, so callers never get null once the loader
			// exists.
			if (s == null)
				s = name;

			return s;
		}
		
	}
}
