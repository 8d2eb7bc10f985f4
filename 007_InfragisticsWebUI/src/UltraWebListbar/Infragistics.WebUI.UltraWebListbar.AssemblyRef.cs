/*
 * Collects, as compile-time constants, the assembly-qualified names and the resource base name
 * that this assembly refers to by string.
 */
namespace Infragistics.WebUI.UltraWebListbar
{
    using System;

    /// <summary>
    /// Internal use only class.
    /// </summary>
    internal class AssemblyRef
    {
        // Fields
        private const string AssemblyVersionString = "Version=11.1.20111.2064, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
        /// <summary>
        /// This is the base name for this assembly's string resources.
        /// </summary>
        public const string BaseResourceName = "Infragistics.WebUI.UltraWebListbar.Strings";
        /// <summary>
        /// This constant holds only the design assembly's name, without a type name, unlike the
        /// constants that follow.
        /// </summary>
        public const string Design = ("Infragistics4.WebUI.Design.v11.1, Version=11.1.20111.2064, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb");
        /// <summary>
        /// Each of these pairs a type name with a full assembly name including its version. They
        /// must change together with the versions of the assemblies they point to.
        /// </summary>
        public const string Designer = ("Infragistics.WebUI.UltraWebListbar.Design.UltraWebListbarDesigner, Infragistics4.WebUI.UltraWebListbar.v11.1.Design, Version=11.1.20111.2064, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb");
        public const string DesignerAssembly = ("Infragistics4.WebUI.UltraWebListbar.v11.1.Design, Version=11.1.20111.2064, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb");
        public const string GroupsEditor = ("Infragistics.WebUI.UltraWebListbar.Design.GroupsEditor, Infragistics4.WebUI.UltraWebListbar.v11.1.Design, Version=11.1.20111.2064, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb");
        public const string StyleEditor = ("Infragistics.WebUI.Design.StyleEditor, Infragistics4.WebUI.Design.v11.1, Version=11.1.20111.2064, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb");

        // Methods
        public AssemblyRef()
        {
        }
    }
}
