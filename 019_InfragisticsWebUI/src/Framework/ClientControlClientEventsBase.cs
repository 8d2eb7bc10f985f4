using System;
using System.Collections;

namespace Infragistics.Web.UI.Framework
{
	/// <summary>
	/// Base class for the client-side event settings of a control.
	/// </summary>
	public abstract class ClientControlClientEventsBase : ClientObjectBase
	{
		#region Members

		/// <summary>
		/// Not referenced by the methods shown here.
		/// </summary>
		protected const int NumberOfProperties = 0;
		/// <summary>
		/// A handler is written unquoted after "name:" in ToOption, so characters that would end,
		/// split or open a script expression are refused when it is set.
		/// </summary>
		private static char[] _illegalChars = new char[] { ' ', ',', ';', ':', '\'', '"', '(', '[' };
		/// <summary>
		/// A name's position in this list is the index that GetProperty and SetProperty take.
		/// </summary>
		private ArrayList _nameList = new ArrayList();

		#endregion //Members

		#region Ctor
		/// <summary>
		/// Initializes a new instance of the <see cref="ClientControlClientEventsBase" /> class.
		/// </summary>
		/// <param name="owner">The owner.</param>
		/// <param name="trackViewState">if set to <c>true</c> [track view state].</param>
		protected ClientControlClientEventsBase( ClientControlMain owner, bool trackViewState )
			: base( trackViewState )
		{
			_control = owner;
		}
		#endregion //Ctor

		#region Methods

		#region AddNames
		/// <summary>
		/// Adds the names of the client events.
		/// </summary>
		/// <param name="propNames">The event names.</param>
		protected void AddNames( string[] propNames )
		{
			// Names are appended without a duplicate check, so indexes from an earlier call keep
			// their meaning.
			for ( int i = 0; i < propNames.Length; i++ )
				_nameList.Add( propNames[i] );
		}
		#endregion //AddNames

		#region GetClientEventNameList
		/// <summary>
		/// Returns the list of the client event names.
		/// </summary>
		protected virtual ArrayList GetClientEventNameList()
		{
			return _nameList;
		}
		#endregion //GetClientEventNameList

		#region GetProperty
		/// <summary>
		/// Gets the handler of the client event with the specified index.
		/// </summary>
		/// <param name="id">The index of the event.</param>
		protected string GetProperty( int id )
		{
			ArrayList names = GetClientEventNameList();
			// A negative index, or one past the last registered name, throws ArgumentException.
			if ( id >= names.Count || id < 0 )
				throw new ArgumentException( string.Format( SR.GetString( "LE_CE_GetProperty" ), id ) );

			// A handler that was never set reads as an empty string.
			return GetValue( (string)names[id], string.Empty );
		}
		#endregion //GetProperty

		#region SetProperty
		/// <summary>
		/// Sets the handler of the client event with the specified index.
		/// </summary>
		/// <param name="id">The index of the event.</param>
		/// <param name="value">The name of the javascript function.</param>
		protected void SetProperty( int id, string value )
		{
			ArrayList names = GetClientEventNameList();
			if ( id >= names.Count || id < 0 )
				throw new ArgumentException( string.Format( SR.GetString( "LE_CE_SetProperty" ), id ) );

			// The value must not be null. Surrounding blanks are dropped, so " onEnd " is stored
			// as "onEnd".
			value = value.Trim();
			if ( value.IndexOfAny( _illegalChars ) >= 0 )
				throw new ArgumentException( SR.GetString( "LE_CE_InvalidChars" ), value );

			base.SetValue( (string)names[id], value );
		}
		#endregion //SetProperty

		#endregion //Methods

		#region Base class overrides

		#region IsEmpty
		/// <summary>
		/// Gets whether no client event has a handler.
		/// </summary>
		public override bool IsEmpty
		{
			get
			{
				ArrayList names = GetClientEventNameList();
				int i = names.Count;
				// Goes from the last name to the first. An empty name list counts as empty.
				while ( i-- > 0 )
				{
					if ( GetProperty( i ).Length > 0 )
						return false;
				}
				return true;
			}
		}
		#endregion //IsEmpty

		#region ToString
		/// <summary>
		/// Returns a marker string when any client event has a handler.
		/// </summary>
		public override string ToString()
		{
			if ( IsEmpty )
				return string.Empty;

			string str = SR.GetString( "LD_HasData" );
			return str != null ? str : "(Has Data)";
		}
		#endregion //ToString

		#region ToOption
		protected override string ToOption()
		{
			if ( IsEmpty )
				return string.Empty;

			Type type = GetType();
			string options = string.Empty;
			foreach ( string name in GetClientEventNameList() )
			{
				// Each registered name must match a public property of the runtime type, because
				// the handler is read by reflection.
				string handler = type.GetProperty( name ).GetValue( this, null ).ToString();
				if ( !string.IsNullOrEmpty( handler ) )
				{
					if ( options.Length > 0 )
						options += ",";
					// Lower-cases the first letter, so BookmarkHit with handler onHit gives
					// "bookmarkHit:onHit". Pairs are joined by commas and no braces are added.
					options += string.Format( "{0}:{1}", name[0].ToString().ToLower() + name.Substring( 1 ), handler );
				}
			}
			return options;
		}
		#endregion //ToOption

		#endregion //Base class overrides
	}
}
