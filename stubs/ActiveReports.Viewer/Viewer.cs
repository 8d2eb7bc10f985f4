// Stand-in for the GrapeCity ActiveReports Silverlight viewer (a renderer, not rebuilt): the viewer
// keeps the loaded document's bytes and shows its format and size as text.
using System;
using System.IO;
using System.Windows.Controls;

namespace GrapeCity.Viewer.Common
{
    public enum DocumentFormat { Rpx, Rdf }

    /// <summary>A report document to load into the viewer, read from a stream.</summary>
    public class StreamDocumentLoader
    {
        public StreamDocumentLoader(Stream stream, DocumentFormat format)
        {
            if (stream == null) throw new ArgumentNullException("stream");
            var ms = new MemoryStream();
            stream.CopyTo(ms);
            Content = ms.ToArray();
            Format = format;
        }
        public byte[] Content { get; private set; }
        public DocumentFormat Format { get; private set; }
    }
}

namespace GrapeCity.ActiveReports
{
    public class Viewer : ContentControl
    {
        public GrapeCity.Viewer.Common.StreamDocumentLoader Document { get; private set; }

        public void LoadDocument(GrapeCity.Viewer.Common.StreamDocumentLoader loader)
        {
            Document = loader;
            Content = new TextBlock { Text = string.Format("{0} document, {1} bytes", loader.Format, loader.Content.Length) };
        }
    }
}

namespace GrapeCity.ActiveReports.Export.Pdf { internal static class NamespaceHolder { } }
