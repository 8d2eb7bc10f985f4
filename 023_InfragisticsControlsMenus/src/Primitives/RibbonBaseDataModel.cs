/*
 * Holds display state for a ribbon menu node: its image, menu type, header, which editing buttons
 * and parts are visible, and whether it is expanded. The constructor applies the default
 * visibilities and collapses the node. Only VisibilityButtonVisibility, HiddenButtonVisibility and
 * IsNodeExpanded raise PropertyChanged here. Derived classes compute ExpansionIndicatorVisibility,
 * which Child_CollectionChanged re-announces.
 */
using System.Collections.Specialized;
using System.ComponentModel;
using System.Windows.Media;
using System.Windows;
using System;
using Infragistics.Controls.Menus;

namespace Infragistics.Controls.Menus.Primitives
{
	public abstract class RibbonBaseDataModel : INotifyPropertyChanged
	{
		/// <summary>
		/// Has no setter, so Child_CollectionChanged is what prompts listeners to re-read it.
		/// </summary>
		public abstract Visibility ExpansionIndicatorVisibility { get; }
		public Uri ImageSource { get; set; }
		public MenuItemTypes MenuType { get; set; }
		public object MenuHeader { get; set; }
		public virtual bool IsVisible { get; set; }
		public Visibility RenameButtonVisibility { get; set; }
		private Visibility _visibilityButton;
		public Visibility VisibilityButtonVisibility
		{
			get
			{
				return _visibilityButton;
			}
			set
			{
				_visibilityButton = value;
				OnPropertyChanged("VisibilityButtonVisibility");
			}
		}
		private Visibility _hiddenButton;
		public Visibility HiddenButtonVisibility
		{
			get
			{
				return _hiddenButton;
			}
			set
			{
				_hiddenButton = value;
				OnPropertyChanged("HiddenButtonVisibility");
			}
		}
		public Visibility DeleteButtonVisibility { get; set; }
		public Visibility ContentPresenterVisibility { get; set; }
		public Visibility CreateNewGroupVisibility { get; set; }
		public Visibility NodeVisibility { get; set; }
		private bool _isNodeExpanded;
		public bool IsNodeExpanded
		{
			get
			{
				return _isNodeExpanded;
			}
			set
			{
				_isNodeExpanded = value;
				this.OnPropertyChanged("IsNodeExpanded");
			}
		}
		/// <summary>
		/// This is called from the base constructor, so an override runs before the derived
		/// constructor body has set its fields.
		/// </summary>
		public virtual void SetDefaultVisibility()
		{
			this.NodeVisibility = Visibility.Visible;
			this.VisibilityButtonVisibility = Visibility.Collapsed;
			this.HiddenButtonVisibility = Visibility.Collapsed;
			this.RenameButtonVisibility = Visibility.Visible;
			this.DeleteButtonVisibility = Visibility.Visible;
			this.ContentPresenterVisibility = Visibility.Visible;
			this.CreateNewGroupVisibility = Visibility.Collapsed;
		}
		public RibbonBaseDataModel()
		{
			SetDefaultVisibility();
			IsNodeExpanded = false;
		}
		public event PropertyChangedEventHandler PropertyChanged;
		protected virtual void OnPropertyChanged(string name)
		{
			// With no subscribers the event is null and nothing is raised.
			if (PropertyChanged != null)
				PropertyChanged(this, new PropertyChangedEventArgs(name));
		}
		/// <summary>
		/// Its signature matches a CollectionChanged handler, so any add, remove or reset in a
		/// child collection makes bindings re-read the indicator.
		/// </summary>
		protected void Child_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
		{
			OnPropertyChanged("ExpansionIndicatorVisibility");
		}
	}
}
