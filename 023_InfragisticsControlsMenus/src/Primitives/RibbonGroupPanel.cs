/*
 * Lays out ribbon group controls side by side and, while measuring, shrinks them in stages until
 * their total width fits the available width. Each measure pass first restores every group to its
 * largest form. It then tries, in order, gallery preview reduction, more horizontal rows, hiding
 * gallery previews, normal-size tools, image-only tools and finally collapsing groups, shrinking
 * caption text before and between those stages. Each stage works only on groups that define a
 * variant for that action, ordered by the variant's priority. The resulting total width is exposed
 * through IProvideActualDesiredSize so a parent can tell when the content overflows.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;


namespace Infragistics.Controls.Menus.Primitives
{
	/// <summary>
	/// Defines a panel used to contain groups in a <see cref="RibbonTabItemPanel"/>
	/// </summary>
    public sealed class RibbonGroupPanel : Panel, IComparer<RibbonGroupControl>, IProvideActualDesiredSize
	{
		/// <summary>
		///	Measures the desired <see cref="Size"/> for this panel.
		/// </summary>
		/// <param name="availableSize">The amount of space available.</param>
		/// <returns>The desired <see cref="Size"/> of this panel.</returns>
		/// <remarks>
		/// This panel measures the groups it contains among other things.
		/// During its measuring it modifies it childrens agument in an attemp to fit it within the available size.
		/// </remarks>
		protected override Size MeasureOverride(Size availableSize)
		{
			// A negative remainingWidth means the groups together are wider than the panel; every
			// stage below stops as soon as it becomes zero or positive.
			double remainingWidth = availableSize.Width;
			Size desiredSize = new Size(0, 0);
			var groups = new List<RibbonGroupControl>();

            var sortedGroups = new List<RibbonGroupControl>();
			// Each child is cast to RibbonGroupControl, so any other kind of child throws an
			// InvalidCastException here.
			foreach (RibbonGroupControl grp in this.Children)
			{
                // Undoes the collapsing and gallery reduction from an earlier pass so that each
                // measure starts from the full-size layout.
                if (grp.IsCollapsed)
                    grp.SetIsCollapsed(false);

				// A zero PreviousWidth means the first measurement below has no earlier width to
				// give back.
				grp.PreviousWidth = 0;
				grp.ShrinkText = false;
			    groups.Add(grp);
                grp.ResetGallerySize();
			}
            
			foreach (RibbonGroupControl grp in groups)
			{
                grp.SizingMode = RibbonToolSizingMode.ImageAndTextLarge;
                grp.HorizontalRowSize = 1;

				grp.MeasureGroup(availableSize.Height);
				double desiredWidth = grp.DesiredSize.Width;
				// Example: with 500 available and groups measuring 200, 250 and 150,
				// remainingWidth ends at -100 and desiredSize.Width at 600.
				remainingWidth -= desiredWidth;
				desiredSize.Width += desiredWidth;
				grp.PreviousWidth = desiredWidth;
			}

			ReduceCaptionText(ref remainingWidth, groups, ref desiredSize, availableSize.Height);

			if (remainingWidth < 0)
			{
				sortedGroups = this.GetSortedGroupsByVariant(GroupVariantResizeAction.ReduceGalleryPreviewItems, groups);

				foreach (RibbonGroupControl group in sortedGroups)
				{
					// Keeps reducing the same group's gallery while it allows it, and only then
					// moves on to the next group.
					while (group.CanReduceGalleryPreview)
					{
						// Gives back the group's last measured width before re-measuring it, then
						// subtracts the new width. Example: a group shrinking from 250 to 180
						// moves remainingWidth from -100 to -30.
						remainingWidth = remainingWidth + group.PreviousWidth;
						desiredSize.Width -= group.PreviousWidth;
						group.ReduceGallerySize();

						group.MeasureGroup(availableSize.Height);
						double desiredWidth = group.DesiredSize.Width;
						remainingWidth -= desiredWidth;
						desiredSize.Width += desiredWidth;
						group.PreviousWidth = desiredWidth;
						if (remainingWidth >= 0)
						{
							break;
						}
					}
					if (remainingWidth >= 0)
					{
						break;
					}
				}
			}

			this.ReduceCaptionText(ref remainingWidth, groups, ref desiredSize, availableSize.Height);

			if (remainingWidth < 0)
			{
				sortedGroups = this.GetSortedGroupsByVariant(GroupVariantResizeAction.IncreaseHorizontalWrapRowCount, groups);
				// For each row count from 1 to 3, the groups are re-measured one at a time in
				// priority order, so a row count reaches lower-priority groups only if the
				// higher-priority ones did not free enough space.
				for (int rows = 1; rows <= 3; rows++)
				{
					foreach (RibbonGroupControl group in sortedGroups)
					{
						remainingWidth = remainingWidth + group.PreviousWidth;
						desiredSize.Width -= group.PreviousWidth;
                        group.HorizontalRowSize = rows;

						group.MeasureGroup(availableSize.Height);
						double desiredWidth = group.DesiredSize.Width;

						remainingWidth -= desiredWidth;
						desiredSize.Width += desiredWidth;
						group.PreviousWidth = desiredWidth;
						if (remainingWidth >= 0)
						{
							break;
						}
					}
					if (remainingWidth >= 0)
					{
						break;
					}
				}
			}

			this.ReduceCaptionText(ref remainingWidth, groups, ref desiredSize, availableSize.Height);

			if (remainingWidth < 0)
			{
				sortedGroups = this.GetSortedGroupsByVariant(GroupVariantResizeAction.HideGalleryPreview, groups);
				foreach (RibbonGroupControl group in sortedGroups)
				{
					// Groups that cannot hide their gallery preview are skipped without being
					// re-measured.
					if (group.CanCollapseGalleryPreview)
					{
						remainingWidth = remainingWidth + group.PreviousWidth;
						desiredSize.Width -= group.PreviousWidth;
						group.CollapseGalleryPreview();

						group.MeasureGroup(availableSize.Height);
						double desiredWidth = group.DesiredSize.Width;
						remainingWidth -= desiredWidth;
						desiredSize.Width += desiredWidth;
						group.PreviousWidth = desiredWidth;
						if (remainingWidth >= 0)
						{
							break;
						}
					}
					if (remainingWidth >= 0)
					{
						break;
					}
				}
			}

			this.ReduceCaptionText(ref remainingWidth, groups, ref desiredSize, availableSize.Height);

			if (remainingWidth < 0)
			{
				sortedGroups = this.GetSortedGroupsByVariant(GroupVariantResizeAction.ReduceImageAndTextLargeTools, groups);
				foreach (RibbonGroupControl group in sortedGroups)
				{
					remainingWidth = remainingWidth + group.PreviousWidth;
					desiredSize.Width -= group.PreviousWidth;
					group.SizingMode = RibbonToolSizingMode.ImageAndTextNormal;

					group.MeasureGroup(availableSize.Height);
					double desiredWidth = group.DesiredSize.Width;
					remainingWidth -= desiredWidth;
					desiredSize.Width += desiredWidth;
					group.PreviousWidth = desiredWidth;
					if (remainingWidth >= 0)
					{
						break;
					}
				}
			}

			this.ReduceCaptionText(ref remainingWidth, groups, ref desiredSize, availableSize.Height);

			if (remainingWidth < 0)
			{
				sortedGroups = this.GetSortedGroupsByVariant(GroupVariantResizeAction.ReduceImageAndTextNormalTools, groups);
				foreach (RibbonGroupControl group in sortedGroups)
				{
					remainingWidth = remainingWidth + group.PreviousWidth;
					desiredSize.Width -= group.PreviousWidth;
					group.SizingMode = RibbonToolSizingMode.ImageOnly;

					group.MeasureGroup(availableSize.Height);
					double desiredWidth = group.DesiredSize.Width;
					remainingWidth -= desiredWidth;
					desiredSize.Width += desiredWidth;
					group.PreviousWidth = desiredWidth;
					if (remainingWidth >= 0)
					{
						break;
					}
				}
			}

			this.ReduceCaptionText(ref remainingWidth, groups, ref desiredSize, availableSize.Height);

			if (remainingWidth < 0)
			{
				sortedGroups = this.GetSortedGroupsByVariant(GroupVariantResizeAction.CollapseRibbonGroup, groups);
				foreach (RibbonGroupControl group in sortedGroups)
				{
					// Only groups for which SetIsCollapsed returns true are re-measured and
					// counted again.
					if (group.SetIsCollapsed(true))
					{
						desiredSize.Width -= group.PreviousWidth;
						remainingWidth = remainingWidth + group.PreviousWidth;
						group.MeasureGroup(availableSize.Height);
						double desiredWidth = group.DesiredSize.Width;
						remainingWidth -= desiredWidth;
						desiredSize.Width += desiredWidth;


						if (group.Group.LargeImage == null)
						{
							XamRibbon.AssignImgUrisForGroup(group.Group);
						}
					}
					if (remainingWidth >= 0)
					{
						break;
					}
				}
			}

			// The height is always the full available height, whatever the groups asked for.
			desiredSize.Height = availableSize.Height;
			// This can still exceed availableSize.Width when even collapsing did not make enough
			// room.
			ActualDesiredWidth = desiredSize.Width;
			return desiredSize;
		}

		/// <summary>
		/// Arranges this panel based on the final <see cref="Size"/> allocated to it.
		/// </summary>
		/// <param name="finalSize">The final size.</param>
		/// <returns>The actual size allocated to panel.</returns>
		protected override Size ArrangeOverride(Size finalSize)
		{
			double offsetX = 0;
			foreach (UIElement child in Children)
			{
				// Children are placed left to right at their measured widths, so the row can
				// extend past finalSize.Width, which is still the value returned.
				child.Arrange(new Rect(offsetX, 0, child.DesiredSize.Width, finalSize.Height));
				offsetX += child.DesiredSize.Width;
			}

			return finalSize;
		}

		/// <summary>
		/// Called with the full group list in child order, not a priority-sorted list; for each
		/// group it turns text shrinking on and re-measures, keeping both running totals in step.
		/// </summary>
		private void ReduceCaptionText(ref double remainingWidth, List<RibbonGroupControl> sortedGroups, ref Size desiredSize, double availableHeight)
		{
			foreach (RibbonGroupControl group in sortedGroups)
			{
				group.ShrinkText = false;
				group.ShrinkText = true;
				group.TextShrunkenAsSmallAsPossible = false;
				// The body runs at least once per group, even when the groups already fit. The
				// loop ends only on TextShrunkenAsSmallAsPossible or on positive space, and only
				// MeasureGroup runs in between, so it relies on measuring to set that flag.
				do
				{
					remainingWidth = remainingWidth + group.PreviousWidth;
					desiredSize.Width -= group.PreviousWidth;
					group.MeasureGroup(availableHeight);
					double desiredWidth = group.DesiredSize.Width;
					remainingWidth = remainingWidth - desiredWidth;
					desiredSize.Width += desiredWidth;
					group.PreviousWidth = desiredWidth;
				}
				while (!group.TextShrunkenAsSmallAsPossible && remainingWidth < 0);

				group.TextShrunkenAsSmallAsPossible = true;
			}
		}

        private double ActualDesiredWidth { get; set; }

		private List<RibbonGroupControl> GetSortedGroupsByVariant(GroupVariantResizeAction action, List<RibbonGroupControl> groups)
		{
			List<RibbonGroupControl> sortedGroups = new List<RibbonGroupControl>();
			for (int i = 0; i < groups.Count; i++)
			{
				RibbonGroupControl grp = groups[i];
				// A null variant means the group takes no part in this action, so it is left out
				// of the returned list.
				GroupVariant variant = grp.Group.Variants[action];
				if (variant != null)
				{
					grp.SortOrder = variant.Priority;
					sortedGroups.Add(grp);
				}
				else
				{
					grp.SortOrder = i * -1;
				}

				// Kept for the comparer's tie-break between groups with equal priority.
				grp.OriginalIndex = i;
			}
			sortedGroups.Sort(this);
			return sortedGroups;
		}



		#region IComparer<RibbonGroupControl> Members

		/// <summary>
		/// Sorts by ascending priority; on a tie the group with the higher original index comes
		/// first. Example: two groups with priority 1 at indexes 0 and 2 sort as index 2, then
		/// index 0.
		/// </summary>
		int IComparer<RibbonGroupControl>.Compare(RibbonGroupControl x, RibbonGroupControl y)
		{
			int res = x.SortOrder.CompareTo(y.SortOrder);
			if (res == 0)
			{
				res = y.OriginalIndex.CompareTo(x.OriginalIndex); // comparsion is opposit to keep groups in the right order.
			}
			return res;
		}

		#endregion

        #region IProvideActualDesiredSize members
        /// <summary>
        /// Reports the width computed by the last measure pass, which a containing panel can
        /// compare with its available width.
        /// </summary>
        double IProvideActualDesiredSize.ActualDesiredSize
        {
            get 
            {
                return this.ActualDesiredWidth;
            }
        }
        #endregion
    }
}
