/*
 * Defines the data passed with upload events: an empty interface and a base class that wraps one
 * UploadInfo record. The class exposes the record's fields through read-only properties, and each
 * returns a default (zero, empty string, NoSuchFile or None) when no record is held.
 */
using System;
using System.Web.UI;

#region Upload EditorControl
namespace Infragistics.Web.UI.EditorControls
{
    /// <summary>
    /// Declares no members; UploadBaseEventArgs implements it.
    /// </summary>
    public interface IUploadEventArgs
    {
    }

	public class UploadBaseEventArgs : EventArgs, IUploadEventArgs
    {
        /// <summary>
        /// Protected, so derived classes can read or replace it; may be null.
        /// </summary>
        protected UploadInfo _fileInfo;
        
		public long FileSize
        {
            get
            {
                if (_fileInfo == null)
                    return 0;
                return _fileInfo.FileSize;
            }
        }
        public UploadStatus FileStatus
        {
            get
            {
                // A missing record reports NoSuchFile, while FileError below reports None.
                if (_fileInfo == null)
                    return UploadStatus.NoSuchFile;
                return _fileInfo.FileStatus;
            }
        }
        public string FileName
        {
            get
            {
                if (_fileInfo == null)
                    return string.Empty;
                return _fileInfo.FileName;
            }
        }
        public string FolderPath
        {
            get
            {
                if (_fileInfo == null)
                    return string.Empty;
                return _fileInfo.FolderPath;
            }
        }
        public FileError FileError
        {
            get
            {
                if (_fileInfo == null)
                    return FileError.None;
                return _fileInfo.Error;
            }
        }
        public string MimeType
        {
            get
            {
                if (_fileInfo == null)
                    return string.Empty;
                return _fileInfo.MimeType;
            }
        }

            /// <summary>
            /// Stores the given reference unchecked; passing null gives every property its default.
            /// </summary>
            public UploadBaseEventArgs(UploadInfo fi)
        {
            _fileInfo = fi;
		}
	}
}
#endregion // Upload EditorControl
