/*
 * Copies client-sent XML onto an object graph by matching attribute and child element names to the
 * object's component properties. Text values are URL-decoded and converted by type converters.
 * Child elements recurse into the property's current value.
 */
using System;
using System.Xml;
using System.ComponentModel;
using System.Web.UI.WebControls;
using System.Reflection;
using System.Web;

namespace Infragistics.WebUI.WebSchedule.Util
{
	/// <summary>
	/// Summary description for ClientStateXmlParser.
	/// </summary>
	public class ClientStateXmlParser
	{
		public static void ProcessXmlData(WebControl control, XmlNode node, object currentObj)
		{
			// Uses case-sensitive name matching.
			ProcessXmlData(control, node, currentObj, false);
		}
		public static void ProcessXmlData(WebControl control, XmlNode node, object currentObj, bool ignoreCase)
		{
			// A null node or object ends this branch of the walk quietly, so a null property value
			// skips its whole subtree.
			if (node == null || currentObj == null)
				return;

			object oVal = null;
			if (currentObj is Array)
			{
				Array arr = (Array) currentObj;
				// An array is only filled in, never resized. Each child needs both Index and Value
				// attributes, or it is skipped. Index must parse as an integer and lie within the
				// array.
				foreach (XmlNode arrayNode in node.ChildNodes)
				{
					if (arrayNode != null && arrayNode.Attributes != null && arrayNode.Attributes["Index"] != null && arrayNode.Attributes["Value"] != null)
					{
						int index = Convert.ToInt32(arrayNode.Attributes["Index"].Value);
						oVal = HttpUtility.UrlDecode(arrayNode.Attributes["Value"].Value);
						// The values coming back may be strings, not the actual element type
						TypeConverter c = TypeDescriptor.GetConverter(arr.GetType().GetElementType());
						// If the element type's converter cannot read strings, the decoded string
						// is stored as is.
						if (c != null && c.CanConvertFrom(typeof(string)))
						{
							oVal = c.ConvertFromString((string)oVal);
						}
						arr.SetValue(oVal, index);
					}
				}
			}
			else
			{
				foreach (XmlAttribute attr in node.Attributes)
				{
					PropertyDescriptor pi = TypeDescriptor.GetProperties(currentObj).Find(attr.Name, ignoreCase);
					if (pi != null)
					{
						oVal = HttpUtility.UrlDecode(attr.Value);
						// Properties typed as object take the decoded string unconverted.
						// Properties whose converter cannot read strings are skipped entirely.
						if (pi.Converter.CanConvertFrom(typeof(string)) || pi.PropertyType == typeof(object))
						{
							if (pi.PropertyType != typeof(object))
							{
								oVal = pi.Converter.ConvertFromString((string) oVal);
							}

							// make sure this property wasn't required to be handled elsewhere
							LinkedEventAttribute linkAttr = (LinkedEventAttribute)pi.Attributes[typeof(LinkedEventAttribute)];
							bool handled = false;
							// The linked control method receives the converted value and returns a
							// bool. True means it consumed the value, so the property is not set.
							if (linkAttr != null)
							{
								MethodInfo eventMethod = control.GetType().GetMethod(linkAttr.EventName);
								handled = (bool) eventMethod.Invoke(control, new object[]{oVal});
							}

							if (!handled)
							{
								pi.SetValue(currentObj, oVal);
							}
						}
					}
				}
				// For example, a child element named Style recurses into the object returned by
				// the Style property's getter, so that object must already exist.
				foreach (XmlNode childNode in node.ChildNodes)
				{
					PropertyDescriptor pi = TypeDescriptor.GetProperties(currentObj).Find(childNode.Name, ignoreCase);
					if (pi != null)
					{
						ProcessXmlData(control, childNode, pi.GetValue(currentObj), ignoreCase);
					}
				}
			}
		}
	}

	/// <summary>
	/// Names the control method that handles a property value coming back from the client.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property, Inherited=false, AllowMultiple=true)]
	internal sealed class LinkedEventAttribute : Attribute
	{
		internal string eventName;

		internal LinkedEventAttribute(string eventName)
		{
			this.eventName = eventName;
		}

		internal string EventName
		{
			get
			{
				return eventName;
			}
		}
	}
}
