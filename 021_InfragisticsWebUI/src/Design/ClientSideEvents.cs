/*
 * Declares two attributes that each keep one string given to their constructor and expose it
 * read-only. One holds a client-side event handler's parameter list, and the other holds a
 * namespace for a class.
 */
using System;
namespace Infragistics.WebUI.Design
{
	/// <summary>
	/// Summary description for ClientSideEventArguments.
	/// </summary>
	[AttributeUsage(AttributeTargets.All, AllowMultiple=false)]
	internal class ClientSideEventArgumentsAttribute : Attribute
	{
		/// <summary>
		/// Holds a comma-separated list of handler parameter names, for example "oDateChooser,
		/// newValue, oEvent".
		/// </summary>
		private string arguments;

		public ClientSideEventArgumentsAttribute(string args)
		{
			arguments = args;
		}

		public string Arguments
		{
			get
			{
				return arguments;
			}
		}
	
	}

	/// <summary>
	/// Summary description for IntellisenseTargetNamespaceAttribute.
	/// </summary>
	[AttributeUsage(AttributeTargets.Class, AllowMultiple=false)]
	internal class IntellisenseTargetNamespaceAttribute : Attribute
	{
		/// <summary>
		/// The constructor always overwrites this initial empty value.
		/// </summary>
		private string targetNamespace = "";

		public IntellisenseTargetNamespaceAttribute(string targetNamespace)
		{
			this.targetNamespace = targetNamespace;
		}

		public string TargetNamespace
		{
			get
			{
				return targetNamespace;
			}
		}
	
	}
}
