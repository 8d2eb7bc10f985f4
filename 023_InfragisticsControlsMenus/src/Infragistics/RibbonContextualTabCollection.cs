/*
 * Keeps the contextual tabs and re-raises each member's PropertyChanged as one ItemPropertyChanged
 * event that carries the tab and the property name. A tab is subscribed when it is added and
 * unsubscribed when it is removed, so only tabs currently in the collection report changes.
 */
using System;
using System.ComponentModel;
using Infragistics.Controls.Menus;

namespace Infragistics
{
	public class RibbonContextualTabCollection : Infragistics.Collections.CollectionBase<XamRibbonContextualTab>
	{
		public event EventHandler<ItemPropertyChangedEventArgs<XamRibbonContextualTab>> ItemPropertyChanged;


		#region Base Class Overrides

		protected override void OnItemAdded( int index, XamRibbonContextualTab item )
		{
			base.OnItemAdded( index, item );

			item.PropertyChanged += new PropertyChangedEventHandler( Item_PropertyChanged );
		}

		protected override void OnItemRemoved( int index, XamRibbonContextualTab item )
		{
			base.OnItemRemoved( index, item );

			// A new delegate instance still removes the earlier handler, because delegates are
			// compared by target and method.
			item.PropertyChanged -= new PropertyChangedEventHandler( Item_PropertyChanged );
		}

		#endregion //Base Class Overrides


		#region Event Handlers

		private void Item_PropertyChanged( object sender, PropertyChangedEventArgs e )
		{
			// The cast relies on this handler being attached only to items added to this
			// collection.
			this.OnItemPropertyChanged( (XamRibbonContextualTab)sender, e.PropertyName );
		}

		#endregion //Event Handlers


		#region Event Invokers

		protected virtual void OnItemPropertyChanged(XamRibbonContextualTab item, string propName)
		{
			if (this.ItemPropertyChanged != null)
				this.ItemPropertyChanged(this, new ItemPropertyChangedEventArgs<XamRibbonContextualTab>(item, propName));
		}

		#endregion //Event Invokers
	}

	public class ItemPropertyChangedEventArgs<T> : PropertyChangedEventArgs
	{
		public ItemPropertyChangedEventArgs(T item, string name)
			: base(name)
		{
			this.Item = item;
		}

		public T Item { get; protected set; }
	}
}
