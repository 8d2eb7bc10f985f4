/*
 * Copies client state posted as XML onto server objects by walking the XML tree alongside the
 * object graph. A list's child elements are matched to its items by the number in the element
 * name. Any other object gets each attribute set on the property of the same name, and each child
 * element is applied to that property's current value. A branch stops quietly where the node or
 * object is null.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Xml;
using System.Web;
using Infragistics.WebUI.WebSchedule.UltraWebTab;

namespace Infragistics.WebUI.WebSchedule.UltraWebTab
{
    /// <summary>
    /// Applies client state posted as XML to the properties of server objects.
    /// </summary>
    internal class ClientStateXmlParser
    {
        internal static void ProcessXmlData( XmlNode node, object obj ) 
        {
            if ( node == null || obj == null ) 
                return;

            // For a list, the node's attributes are ignored and only numbered children are
            // applied; e.g. for element "Tab3" the first digit is at position 3, so "3" is parsed
            // and item 3 receives that child's state.
            if ( obj is IList ) 
            {											// process children collection
                foreach ( XmlNode child in node.ChildNodes ) 
                {
                    string name = child.Name;
                    int	nameLength = name == null ? 0 : name.Length,
                        digitIndex = -1;
                    while ( ++digitIndex < nameLength ) 
                    {
                        if ( Char.IsDigit( name, digitIndex ) )
                            break;
                    }
                    if ( digitIndex < nameLength ) 
                    {					// element name ends with a digit
                        try 
                        {
                            // Everything from the first digit to the end must parse, so "Tab3x"
                            // throws FormatException and that child is skipped.
                            digitIndex = Convert.ToInt32( name.Substring( digitIndex ) );
                        } 
                        catch ( ArgumentException ) 
                        {	// string is not a valid convertible format
                            digitIndex = -1;
                        } 
                        catch ( FormatException ) 
                        {	// string does not represent a valid 32-bit int
                            digitIndex = -1;
                        }
                        // Tabs maps the posted number through its own conversion, and the range
                        // check below drops any result outside the list.
                        if ( obj is Tabs )
                            digitIndex = ((Tabs)obj).ConvertTabIndexToCollectionIndex( digitIndex );
                        if ( digitIndex >= 0 && digitIndex < ((IList)obj).Count )
                            ProcessXmlData( child, ((IList)obj)[ digitIndex ] );
                    }
                }
                return;
            }

            PropertyDescriptor pd;
            if ( node.Attributes != null ) 
            {					// process attribute collection
                foreach ( XmlAttribute att in node.Attributes ) 
                {
                    pd = TypeDescriptor.GetProperties( obj ).Find( att.Name, false );
                    if ( pd != null ) 
                    {
                        object value = HttpUtility.UrlDecode( att.Value );
                        // Lookup is case-sensitive; a property whose converter cannot read strings
                        // is set only when it is typed object, and it then receives the decoded
                        // string itself.
                        if ( pd.Converter.CanConvertFrom( typeof(string) ) )
                            value = pd.Converter.ConvertFromString( (string)value );
                        else if ( pd.PropertyType != typeof(object) )
                            continue;
                        pd.SetValue( obj, value );
                    }
                }
            }

            if ( node.ChildNodes != null ) 
            {							// process children
                foreach ( XmlNode child in node.ChildNodes ) 
                {
                    // Nested elements update sub-objects in place through their getters, so these
                    // properties need no setter.
                    pd = TypeDescriptor.GetProperties( obj ).Find( child.Name, false );
                    if ( pd != null ) 
                        ProcessXmlData( child, pd.GetValue( obj ) );
                }
            }
        }
    }
}
