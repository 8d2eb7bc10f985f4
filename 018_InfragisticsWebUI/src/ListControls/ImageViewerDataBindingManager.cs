/*
 * Connects a WebImageViewer to the shared data binding flow. The base manager gets the viewer's
 * Items as the target list, has the viewer create and append one item per new object, and reports
 * each bound item back to the viewer; ImageItemBinding serves as the default binding.
 */
using System.Collections.Generic;
using Infragistics.Web.UI.Framework.Data;
using Infragistics.Web.UI.Framework;
using System.Collections;
using System.Web.UI;

namespace Infragistics.Web.UI.ListControls
{
    public class ImageViewerDataBindingManager : DataBindingManager
    {
        private WebImageViewer _imageViewer;

        /// <summary>
        /// Constructor.
        /// </summary>
        public ImageViewerDataBindingManager(System.Web.UI.WebControls.WebControl control)
            : base(control)
        {
            _imageViewer = control as WebImageViewer;
        }

        #region protected methods
        protected internal override IList CreateCollection(IDataObject parent)
        {
            // The parent argument is ignored, so every call yields the same Items list.
            return _imageViewer.Items;
        }

        /// <summary>
        /// Method for creating a web object that wraps the IList passed
        /// </summary>
        protected internal override IDataObject CreateWebObject(IList collection)
        {
            ImageItemCollection tabCollection = collection as ImageItemCollection;
            CollectionUIObject newItem = _imageViewer.CallCreateItem();
            // The new item is appended before it is returned, so it is already in the collection
            // when the caller receives it.
            tabCollection.Add(newItem as ImageItem);
            return newItem;
        }

        protected internal override void OnItemBound(IDataObject dataObject)
        {
            this._imageViewer.CallOnItemBound(new ImageItemEventArgs(dataObject as ImageItem));
        }
        #endregion

        #region public methods
        public override DataBinding GetDefaultBinding()
        {
            return this._imageViewer.ImageItemBinding;
        }
        #endregion
    }
}
