// Stand-in for WCF RIA Services (System.ServiceModel.DomainServices.Server): ChangeSet, ChangeSetEntry and
// DomainOperation: the entity changes of one submit, each carried out by the service's own
// Insert/Update/Delete method for the entity's type.
using System.Collections.Generic;
using System.Linq;

namespace System.ServiceModel.DomainServices.Server
{
    public enum DomainOperation { None = 0, Query = 1, Insert = 2, Update = 3, Delete = 4, Invoke = 5 }

    public sealed class ChangeSetEntry
    {
        public int Id { get; set; }
        public object Entity { get; set; }
        public object OriginalEntity { get; set; }
        public DomainOperation Operation { get; set; }
    }

    public sealed class ChangeSet
    {
        private readonly List<ChangeSetEntry> _entries;
        public ChangeSet(IEnumerable<ChangeSetEntry> changeSetEntries) { _entries = changeSetEntries.ToList(); }
        public IEnumerable<ChangeSetEntry> ChangeSetEntries { get { return _entries; } }
    }
}
