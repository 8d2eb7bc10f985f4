// Stand-in for the Infragistics Silverlight core types the client uses (Infragistics namespace,
// Infragistics.Compression, Infragistics.Persistence).
using System;
using System.Collections.ObjectModel;
using System.IO;

namespace Infragistics
{
    /// <summary>Comparison a filter condition makes. The "does not" forms (7, 9, 11) are the ones a
    /// DomainDataSource cannot express.</summary>
    public enum ComparisonOperator
    {
        Equals = 0,
        NotEquals = 1,
        GreaterThan = 2,
        GreaterThanOrEqual = 3,
        LessThan = 4,
        LessThanOrEqual = 5,
        StartsWith = 6,
        DoesNotStartWith = 7,
        EndsWith = 8,
        DoesNotEndWith = 9,
        Contains = 10,
        DoesNotContain = 11,
    }
}

namespace Infragistics.Compression
{
    public enum CompressionMode { Compress, Decompress }

    /// <summary>Hands on to System.IO.Compression.DeflateStream.</summary>
    public class DeflateStream : System.IO.Compression.DeflateStream
    {
        public DeflateStream(Stream stream, CompressionMode mode)
            : base(stream, mode == CompressionMode.Compress
                ? System.IO.Compression.CompressionMode.Compress
                : System.IO.Compression.CompressionMode.Decompress) { }
    }
}

namespace Infragistics.Persistence
{
    public enum PersistenceOption { AllButIgnored, OnlySpecified }
    public enum PropertyNamePersistenceOptions { PropertyName, Contains, PropertyPath }

    public class PropertyNamePersistenceInfo
    {
        public string PropertyName { get; set; }
        public PropertyNamePersistenceOptions Options { get; set; }
    }

    /// <summary>Which properties a save or load of a control's state covers.</summary>
    public class PersistenceSettings
    {
        public PersistenceSettings() { PropertySettings = new Collection<PropertyNamePersistenceInfo>(); }
        public PersistenceOption LoadPersistenceOptions { get; set; }
        public PersistenceOption SavePersistenceOptions { get; set; }
        public Collection<PropertyNamePersistenceInfo> PropertySettings { get; private set; }
    }
}

namespace Infragistics.Persistence.Primitives { internal static class NamespaceHolder { } }
