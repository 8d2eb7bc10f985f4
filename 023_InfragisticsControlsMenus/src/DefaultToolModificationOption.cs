using System;

namespace Infragistics.Controls.Menus
{
    /// <summary>
    /// Enum to describe the kind of customization options.
    /// </summary>
    [Flags]
    public enum DefaultToolModificationOption
    {
        /// <summary>
        /// No default options for modification.
        /// </summary>
        None = 0,

        /// <summary>
        /// Allows removing tabs from the Ribbon.
        /// </summary>
        AllowTabRemove = 1,

        /// <summary>
        /// Allows changing the caption of a tab.
        /// </summary>
        AllowTabModify = 2,

        /// <summary>
        /// Allows making a tab hidden in the ribbon.
        /// </summary>
        AllowTabShowHide = 4,

        /// <summary>
        /// Allows repositioning a tab.
        /// </summary>
        AllowTabReposition = 8,

        /// <summary>
        /// Allows adding groups to a tab.
        /// </summary>
        AllowTabAddGroups = 16,

        /// <summary>
        /// Allows changing a tab's contextual group.
        /// </summary>
        AllowTabChangeContextualGroup = 32,

        /// <summary>
        /// Allows removing groups from a tab.
        /// </summary>
        AllowGroupRemove = 64,

        /// <summary>
        /// Allows changing the caption of a group.
        /// </summary>
        AllowGroupModify = 128,

        /// <summary>
        /// Allows making a group hidden from the ribbon.
        /// </summary>
        AllowGroupShowHide = 256,

        /// <summary>
        /// Allows repositioning a group.
        /// </summary>
        AllowGroupReposition = 512,

        /// <summary>
        /// Allows adding tools to a group.
        /// </summary>
        AllowGroupAddTools = 1024,

        /// <summary>
        /// Allows removing a tool from a group.
        /// </summary>
        AllowToolRemove = 2048,

        /// <summary>
        /// Allows changing a tool's attributes.
        /// </summary>
        AllowToolModify = 4096,

        /// <summary>
        /// Allows making a tool hidden from the end user on the Ribbon.
        /// </summary>
        AllowToolShowHide = 8192,

        /// <summary>
        /// Allows repositioning a tool.
        /// </summary>
        AllowToolReposition = 16384,

        /// <summary>
        /// Allows all the options.
        /// </summary>
        All = 32767
    }
}
