/*
 * Lays out the ribbon's title strip: the caption, the quick access toolbar and every visible
 * contextual tab header. MeasureOverride takes the tallest of these as the height and adds visible
 * contextual tabs as children when they are first seen. ArrangeOverride puts the contextual tabs
 * at their own left positions, the toolbar at the far left, and the caption centred in the larger
 * free gap. If the toolbar is too wide for the space before the first contextual tab, arrange
 * records that width and stops early, and the next measure pass uses it. Contextual tab changes
 * reset the children to the caption and toolbar only.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Collections.Specialized;
using Infragistics.Primitives;
using Infragistics.AutomationPeers;
using System.Windows.Automation.Peers;

namespace Infragistics.Controls.Menus.Primitives
{
	///<summary>
	///TitleBar control that is displayed when the QuickAccessToolbar is placed above the ribbon.
	///</summary>
	public class RibbonTitleBar : Panel
	{
		#region Members

		//title text 
		private ContentControl _caption;

		//the ribbon that owns this TitleBar
		private XamRibbon _ribbon = null;

		//quick access toolbar control 
		private QuickAccessToolbar _toolbar;

		//bool value used to determine if measurement is needed during arrangement
		private bool _remeasure;

		//the width of the qat control used during arrangement
		private double _qatRemeasureWidth;

		//need a default width for the measure 
		private double _prevWidth = 10000;

		#endregion Members

		#region Constructor

		///<summary>
		///Constructor
		///</summary>
		public RibbonTitleBar()
		{
			// The caption is made once here and is re-added by both change handlers, so it stays a
			// child for the panel's whole life.
			this._caption = new ContentControl() { Margin = new Thickness(5, 0, 5, 0), VerticalContentAlignment = VerticalAlignment.Center };
			this.Children.Add(_caption);
		}

		#endregion Constructor

		#region Properties

		#region Public
		
		///<summary>
		///Gets the ribbon that owns this control
		///</summary>
		public XamRibbon Ribbon
		{
			get { return _ribbon; }
			internal set 
			{
				// Handlers are removed from the old ribbon's contextual tabs before the new ribbon
				// is hooked, so the old ribbon's events no longer re-layout this panel.
				if (_ribbon != value)
				{
					if (_ribbon != null)
					{
						_ribbon.ContextualTabs.CollectionChanged -= new NotifyCollectionChangedEventHandler(ContextualTabs_CollectionChanged);
						_ribbon.ContextualTabs.ItemPropertyChanged -= new EventHandler<ItemPropertyChangedEventArgs<XamRibbonContextualTab>>(ContextualTabs_ItemPropertyChanged);
					}

					_ribbon = value;

					if (_ribbon != null)
					{
						_ribbon.ContextualTabs.CollectionChanged += new NotifyCollectionChangedEventHandler(ContextualTabs_CollectionChanged);
                        _ribbon.ContextualTabs.ItemPropertyChanged += new EventHandler<ItemPropertyChangedEventArgs<XamRibbonContextualTab>>(ContextualTabs_ItemPropertyChanged);
					}
                    
				}
			}
		}
		
		///<summary>
		///Gets/Sets the QuickAccessToolbar control.
		///</summary>
		public QuickAccessToolbar QuickAccessToolbar
		{
			get { return _toolbar; }
			internal set 
			{ 
				if (_toolbar != value) 
				{
					if (_toolbar != null) 
					{
						this.Children.Remove(_toolbar);
					}
					_toolbar = value;
					if(_toolbar != null)
					{
						this.Children.Add(_toolbar);
					}

					// The toolbar's size feeds both height and caption placement, so swapping it
					// forces a new layout.
					this.InvalidateMeasure();
				}
			}
		}

		///<summary>
		///Gets the Caption control.
		///</summary>
		public ContentControl Caption
		{
			get { return _caption; }
		}

		#endregion Pubic

		#endregion Properties

		#region Methods

		#region Protected
		protected override Size MeasureOverride(Size availableSize)
		{
			double height = availableSize.Height;

			// An unbounded width becomes 0, and the returned width is the available width, so the
			// panel wants no width of its own.
			if (Double.IsPositiveInfinity(availableSize.Width))
				availableSize.Width = 0;
			if (Double.IsPositiveInfinity(height))
				height = 0;

			if (Ribbon != null)
			{
				if (QuickAccessToolbar != null)
				{
					// _remeasure is set by ArrangeOverride when the toolbar did not fit; this
					// measures at that limited width and then clears the limit.
					if (_remeasure)
					{
						QuickAccessToolbar.Measure(new Size(_qatRemeasureWidth, Double.PositiveInfinity));
						this.QuickAccessToolbar.AboveLimitingPosition = 0;
						_remeasure = false;
					}
					else
					{
						// The width switches between 10000 and 10001, so each call's constraint
						// differs from the last and the toolbar is measured again rather than
						// skipped as unchanged.
						_prevWidth = (_prevWidth == 10000 ? 10001 : 10000);
						QuickAccessToolbar.Measure(new Size(_prevWidth, Double.PositiveInfinity));
					}

					
					height = Math.Max(height, QuickAccessToolbar.DesiredSize.Height);
				}

				_caption.Content = Ribbon.Caption;

				_caption.Measure(new Size(Double.PositiveInfinity, Double.PositiveInfinity));
				height = Math.Max(height, _caption.DesiredSize.Height);

				foreach (XamRibbonContextualTab tab in Ribbon.ContextualTabs)
				{
					if (tab.IsVisible)
					{
						if (!this.Children.Contains(tab))
						{
							this.Children.Add(tab);
						}
					
						double width = 0;

						tab.Measure(new Size(Double.PositiveInfinity, Double.PositiveInfinity));

						// The tab items' widths are summed; if they need at least the header's own
						// width, the header is measured again at that width. Example: items 60 and
						// 80 give 140 against a header of 100, so it is measured at 140.
						foreach (XamRibbonTabItem item in tab.Tabs)
						{
							width += item.DesiredSize.Width;
						}

						if (width > 0 && width >= tab.DesiredSize.Width)
						{
							tab.Measure(new Size(width, Double.PositiveInfinity));
						}

						height = Math.Max(height, tab.DesiredSize.Height);
					}
				}
			}

			return new Size(availableSize.Width, height);
		}

		protected override Size ArrangeOverride(Size finalSize)
		{
			if (Ribbon != null)
			{
				double left = 0;
				double contextualWidth = 0;

				foreach (XamRibbonContextualTab tab in Ribbon.ContextualTabs)
				{
					if (tab.IsVisible && tab.Tabs.Count > 0)
					{
						// A header with no width whose first item already has one is not measured
						// yet, so layout is requested again and the remaining tabs are skipped
						// this pass.
						if (tab.DesiredSize.Width == 0 && tab.Tabs[0].DesiredSize.Width > 0)
						{
							this.InvalidateMeasure();
							break;
						}

						// The tab control is arranged before LeftMostTabPos is read, with its top
						// at this bar's height.
						Ribbon.TabControl.Arrange(new Rect(0, finalSize.Height, Ribbon.TabControl.DesiredSize.Width, _ribbon.TabControl.DesiredSize.Height));

						double pos = tab.LeftMostTabPos;

						//check contextualtabgroup.HeaderPanel item is collapsed
						if (Ribbon.TabControl.TabItemPanel.ActualDesiredSize > Ribbon.TabControl.TabItemPanel.DesiredSize.Width)
						{
							// When the tab panel wants more width than it was given, this header
							// is moved off-screen with zero size.
							tab.Arrange(new Rect(-1000, -1000, 0,0));
						}
						else
						{
							double x = pos;
							// left keeps the x of the first arranged header; contextualWidth ends
							// as the right edge of the last one.
							if (left == 0)
							{
								left = x; 
							}
							tab.Arrange(new Rect(x, 0, tab.TabsWidth, finalSize.Height));

							contextualWidth = x + tab.TabsWidth;
						}
					}
				}
				
				double currentTop = 0;
				// A 10-pixel gap follows the last contextual tab; with no tabs contextualWidth is
				// just 10.
				contextualWidth += 10;

				double captionWidth = this.Caption.DesiredSize.Width;
				double translation = left;
				double remainingWidth = finalSize.Width - contextualWidth;

				// With no header placed, or the first one at x 0, the whole width is free before
				// the tabs and nothing is left after them.
				if (translation == 0)
				{
					translation = finalSize.Width;
					remainingWidth = 0;
				}

				if (QuickAccessToolbar != null)
				{
					double qatWidth = QuickAccessToolbar.DesiredSize.Width;

					// currentTop becomes the toolbar's right edge; AllowedWidth excludes the
					// toolbar menu's width.
					if (qatWidth <= translation)
					{
						currentTop = qatWidth;

						if (QuickAccessToolbar.Menu != null)
							qatWidth -= QuickAccessToolbar.Menu.DesiredSize.Width;

						QuickAccessToolbar.AllowedWidth = qatWidth;

						QuickAccessToolbar.Arrange(new Rect(0, 0, currentTop, finalSize.Height));
					}
					else
					{
						// The caption is not arranged on this pass; the next MeasureOverride
						// measures the toolbar at the recorded width.
						_remeasure = true;
						_qatRemeasureWidth = translation;

						double limit = translation;

						if (QuickAccessToolbar.Menu != null)
							limit -= QuickAccessToolbar.Menu.DesiredSize.Width;

						this.QuickAccessToolbar.AboveLimitingPosition = limit;
						QuickAccessToolbar.Measure(new Size(translation, finalSize.Height));
						
						return finalSize;
					}
				}

				translation -= currentTop;
				
				// The caption goes into the wider gap. Example: width 800, a tab at 300 of width
				// 200 gives contextualWidth 510 and remainingWidth 290; a 120-wide toolbar leaves
				// 180, so a 100-wide caption sits at 510 + 145 - 50 = 605.
				if (remainingWidth > translation)
				{
					if (captionWidth <= remainingWidth)
					{

						double mid1 = remainingWidth / 2;
						double mid2 = captionWidth / 2;

						double adjustedX = contextualWidth + ((mid1) - mid2);
						
						this.Caption.Arrange(new Rect(adjustedX, 0, captionWidth, finalSize.Height));
					}
					else
					{
						this.Caption.Arrange(new Rect(contextualWidth, 0, remainingWidth, finalSize.Height));
					}
				}
				else
				{
					if (captionWidth <= translation)
					{
						double mid1 = translation / 2;
						double mid2 = captionWidth / 2;

						double adjustedX = currentTop + ((mid1) - mid2);
						
						this.Caption.Arrange(new Rect(adjustedX, 0, captionWidth, finalSize.Height));
					}
					else
					{
						// A caption wider than its gap is given only the gap's width, starting at
						// the gap's left edge.
						this.Caption.Arrange(new Rect(currentTop, 0, translation, finalSize.Height));
					}
				}
			}
			return finalSize;
		}

		private void ContextualTabs_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
		{
			// Contextual tabs are dropped from Children here; MeasureOverride adds the visible
			// ones back.
			this.Children.Clear();
			this.Children.Add(_caption);
			if (QuickAccessToolbar != null)
				this.Children.Add(QuickAccessToolbar);

			this.InvalidateMeasure();
		}

		private void ContextualTabs_ItemPropertyChanged(object sender, ItemPropertyChangedEventArgs<XamRibbonContextualTab> e)
		{
			this.Children.Clear();
			this.Children.Add(_caption);
			if (QuickAccessToolbar != null)
				this.Children.Add(QuickAccessToolbar);


			this.InvalidateMeasure();
		}
		#endregion Protected


		#endregion Methods


	}
}
