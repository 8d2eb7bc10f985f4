// Stand-in for the WCF RIA Services client entity types (System.ServiceModel.DomainServices.Client):
// Entity, ComplexObject, EntitySet, EntityContainer, ChangeSetEntry. Change tracking is real:
// an entity remembers its original values, its state, and the set it belongs to.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;

namespace System.ServiceModel.DomainServices.Client
{
    /// <summary>
    /// Change tracking runs in memory. While an entity belongs to a set, its first data-member
    /// change snapshots every [DataMember] property and moves Unmodified to Modified. The set's
    /// Add, Remove, Attach and Detach move entities between states and between Items and Removed.
    /// The container gathers New and Modified entities from Items, and entities from Removed, into
    /// a change set, which it then accepts or rejects. A load merges each result into its set
    /// through GetIdentity, and a null identity always attaches a new object.
    /// </summary>
    public enum EntityState { Detached, Unmodified, Modified, New, Deleted }

    [Flags]
    public enum EntitySetOperations { None = 0, Add = 1, Edit = 2, Remove = 4, All = Add | Edit | Remove }

    public enum EntityOperationType { None, Insert, Update, Delete }

    public enum LoadBehavior { KeepCurrent, MergeIntoCurrent, RefreshCurrent }

    /// <summary>Common base of entities and complex objects: notification and validation.</summary>
    [DataContract]
    public abstract class ObjectBase : INotifyPropertyChanged, INotifyDataErrorInfo
    {
        private ObservableCollection<ValidationResult> _validationErrors;

        public event PropertyChangedEventHandler PropertyChanged;
        public event EventHandler<DataErrorsChangedEventArgs> ErrorsChanged;

        /// <summary>Validation results of the object and its members (attributes are checked on set).</summary>
        public ICollection<ValidationResult> ValidationErrors
        {
            get
            {
                if (_validationErrors == null)
                {
                    _validationErrors = new ObservableCollection<ValidationResult>();
                    _validationErrors.CollectionChanged += (s, e) =>
                    {
                        RaisePropertyChanged("HasValidationErrors");
                        var h = ErrorsChanged;
                        if (h != null) h(this, new DataErrorsChangedEventArgs(null));
                    };
                }
                return _validationErrors;
            }
        }

        public bool HasValidationErrors { get { return _validationErrors != null && _validationErrors.Count > 0; } }
        bool INotifyDataErrorInfo.HasErrors { get { return HasValidationErrors; } }
        IEnumerable INotifyDataErrorInfo.GetErrors(string propertyName)
        {
            return ValidationErrors.Where(v => string.IsNullOrEmpty(propertyName) || v.MemberNames.Contains(propertyName)).ToList();
        }

        protected virtual void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            var h = PropertyChanged;
            if (h != null) h(this, e);
        }

        protected void RaisePropertyChanged(string propertyName) { OnPropertyChanged(new PropertyChangedEventArgs(propertyName)); }

        protected virtual void RaiseDataMemberChanging(string propertyName) { }

        protected virtual void RaiseDataMemberChanged(string propertyName) { RaisePropertyChanged(propertyName); }

        /// <summary>Checks the member's validation attributes against the new value; throws ValidationException on failure.</summary>
        protected void ValidateProperty(string propertyName, object value)
        {
            // In this stub a failing value throws ValidationException out of the setter, and
            // nothing is ever added to ValidationErrors (old entries for the member are only
            // removed). In RIA Services, ValidateProperty records the failures in ValidationErrors
            // instead, so they surface through INotifyDataErrorInfo.
            var context = new ValidationContext(this, null, null) { MemberName = propertyName };
            foreach (var old in ValidationErrors.Where(v => v.MemberNames.Contains(propertyName)).ToList())
                ValidationErrors.Remove(old);
            Validator.ValidateProperty(value, context);
        }
    }

    [DataContract]
    public abstract class ComplexObject : ObjectBase { }

    [DataContract]
    public abstract class Entity : ObjectBase, IEditableObject
    {
        private Dictionary<string, object> _original;
        private EntityState _state = EntityState.Detached;

        public EntitySet EntitySet { get; internal set; }
        public EntityState EntityState
        {
            get { return _state; }
            internal set { _state = value; RaisePropertyChanged("EntityState"); RaisePropertyChanged("HasChanges"); }
        }
        public bool HasChanges { get { return _state == EntityState.Modified || _state == EntityState.New || _state == EntityState.Deleted; } }
        public bool IsReadOnly { get { return EntitySet != null && (EntitySet.SupportedOperations & EntitySetOperations.Edit) == 0 && _state != EntityState.New; } }

        /// <summary>The key that tells two instances of the same entity apart.</summary>
        public virtual object GetIdentity() { return null; }

        protected override void RaiseDataMemberChanging(string propertyName)
        {
            if (EntitySet == null || _state == EntityState.New) return;
            if (IsReadOnly) throw new InvalidOperationException("This entity set does not allow editing.");
            if (_original == null) _original = Snapshot();
        }

        protected override void RaiseDataMemberChanged(string propertyName)
        {
            base.RaiseDataMemberChanged(propertyName);
            if (EntitySet != null && _state == EntityState.Unmodified) EntityState = EntityState.Modified;
        }

        private Dictionary<string, object> Snapshot()
        {
            return DataMembers(GetType()).ToDictionary(p => p.Name, p => p.GetValue(this, null));
        }

        internal static IEnumerable<PropertyInfo> DataMembers(Type t)
        {
            return t.GetProperties(BindingFlags.Public | BindingFlags.Instance)
                .Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0 && p.IsDefined(typeof(DataMemberAttribute), true));
        }

        /// <summary>A copy of the entity with its values as last loaded (Nothing when unchanged).</summary>
        public Entity GetOriginal()
        {
            if (_original == null) return null;
            var copy = (Entity)Activator.CreateInstance(GetType());
            foreach (var p in DataMembers(GetType())) p.SetValue(copy, _original[p.Name], null);
            return copy;
        }

        internal void AcceptChanges()
        {
            _original = null;
            EntityState = EntityState.Unmodified;
        }

        internal void RejectChanges()
        {
            if (_original != null)
            {
                var values = _original;
                _original = null;
                var set = EntitySet;
                EntitySet = null; // restore without tracking
                foreach (var p in DataMembers(GetType())) p.SetValue(this, values[p.Name], null);
                EntitySet = set;
            }
            if (_state == EntityState.Modified) EntityState = EntityState.Unmodified;
            ValidationErrors.Clear();
        }

        /// <summary>
        /// In this stub BeginEdit saves nothing, and CancelEdit rejects every change since the last
        /// load or accept. In RIA Services, CancelEdit restores only the values captured at
        /// BeginEdit.
        /// </summary>
        void IEditableObject.BeginEdit() { }
        void IEditableObject.CancelEdit() { RejectChanges(); }
        void IEditableObject.EndEdit() { }
    }

    /// <summary>The entities of one type a context has loaded or added.</summary>
    public abstract class EntitySet : IEnumerable, INotifyCollectionChanged, INotifyPropertyChanged
    {
        internal readonly List<Entity> Items = new List<Entity>();
        internal readonly List<Entity> Removed = new List<Entity>();

        protected EntitySet(Type entityType, EntitySetOperations operations)
        {
            EntityType = entityType;
            SupportedOperations = operations;
        }

        public event NotifyCollectionChangedEventHandler CollectionChanged;
        public event PropertyChangedEventHandler PropertyChanged;

        public Type EntityType { get; private set; }
        public EntityContainer EntityContainer { get; internal set; }
        public EntitySetOperations SupportedOperations { get; private set; }
        public bool CanAdd { get { return (SupportedOperations & EntitySetOperations.Add) != 0; } }
        public bool CanEdit { get { return (SupportedOperations & EntitySetOperations.Edit) != 0; } }
        public bool CanRemove { get { return (SupportedOperations & EntitySetOperations.Remove) != 0; } }
        public int Count { get { return Items.Count; } }
        public bool HasChanges { get { return Removed.Count > 0 || Items.Any(e => e.HasChanges); } }

        public void Add(Entity entity)
        {
            if (!CanAdd) throw new InvalidOperationException(EntityType.Name + " set does not allow adding.");
            if (Items.Contains(entity)) return;
            entity.EntitySet = this;
            entity.EntityState = EntityState.New;
            Items.Add(entity);
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Add, entity, Items.Count - 1));
        }

        public void Remove(Entity entity)
        {
            int i = Items.IndexOf(entity);
            if (i < 0) return;
            if (!CanRemove && entity.EntityState != EntityState.New) throw new InvalidOperationException(EntityType.Name + " set does not allow removing.");
            Items.RemoveAt(i);
            if (entity.EntityState != EntityState.New) { entity.EntityState = EntityState.Deleted; Removed.Add(entity); }
            else { entity.EntityState = EntityState.Detached; entity.EntitySet = null; }
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Remove, entity, i));
        }

        /// <summary>Attaches an entity as unmodified (as a load does).</summary>
        public void Attach(Entity entity)
        {
            entity.EntitySet = this;
            entity.AcceptChanges();
            Items.Add(entity);
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Add, entity, Items.Count - 1));
        }

        public void Detach(Entity entity)
        {
            if (Items.Remove(entity))
            {
                entity.EntitySet = null;
                entity.EntityState = EntityState.Detached;
                OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
            }
        }

        public void Clear()
        {
            foreach (var e in Items) { e.EntitySet = null; e.EntityState = EntityState.Detached; }
            Items.Clear();
            Removed.Clear();
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
        }

        /// <summary>Merges a loaded entity: an entity with the same identity keeps its object (values refreshed unless changed).</summary>
        internal Entity LoadEntity(Entity loaded, LoadBehavior behavior)
        {
            object id = loaded.GetIdentity();
            var existing = id == null ? null : Items.FirstOrDefault(e => Equals(e.GetIdentity(), id));
            if (existing == null) { Attach(loaded); return loaded; }
            if (behavior == LoadBehavior.RefreshCurrent || (behavior == LoadBehavior.MergeIntoCurrent && !existing.HasChanges))
            {
                var set = existing.EntitySet;
                existing.EntitySet = null;
                foreach (var p in Entity.DataMembers(existing.GetType())) p.SetValue(existing, p.GetValue(loaded, null), null);
                existing.EntitySet = set;
                existing.AcceptChanges();
            }
            return existing;
        }

        internal void AcceptChanges()
        {
            foreach (var e in Removed) { e.EntitySet = null; e.EntityState = EntityState.Detached; }
            Removed.Clear();
            foreach (var e in Items) e.AcceptChanges();
        }

        internal void RejectChanges()
        {
            foreach (var e in Items.Where(x => x.EntityState == EntityState.New).ToList()) { Items.Remove(e); e.EntitySet = null; e.EntityState = EntityState.Detached; }
            foreach (var e in Removed) { Items.Add(e); e.EntityState = EntityState.Unmodified; }
            Removed.Clear();
            foreach (var e in Items) e.RejectChanges();
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
        }

        protected virtual void OnCollectionChanged(NotifyCollectionChangedEventArgs e)
        {
            var h = CollectionChanged;
            if (h != null) h(this, e);
            var p = PropertyChanged;
            if (p != null) p(this, new PropertyChangedEventArgs("Count"));
        }

        public IEnumerator GetEnumerator() { return Items.ToList().GetEnumerator(); }
    }

    public sealed class EntitySet<TEntity> : EntitySet, IEnumerable<TEntity> where TEntity : Entity
    {
        public EntitySet(EntitySetOperations operations) : base(typeof(TEntity), operations) { }
        public event EventHandler<EntityCollectionChangedEventArgs<TEntity>> EntityAdded;
        public event EventHandler<EntityCollectionChangedEventArgs<TEntity>> EntityRemoved;
        protected override void OnCollectionChanged(NotifyCollectionChangedEventArgs e)
        {
            base.OnCollectionChanged(e);
            if (e.Action == NotifyCollectionChangedAction.Add && EntityAdded != null)
                foreach (TEntity x in e.NewItems) EntityAdded(this, new EntityCollectionChangedEventArgs<TEntity>(x));
            if (e.Action == NotifyCollectionChangedAction.Remove && EntityRemoved != null)
                foreach (TEntity x in e.OldItems) EntityRemoved(this, new EntityCollectionChangedEventArgs<TEntity>(x));
        }
        public void Add(TEntity entity) { base.Add(entity); }
        public void Remove(TEntity entity) { base.Remove(entity); }
        public void Attach(TEntity entity) { base.Attach(entity); }
        public void Detach(TEntity entity) { base.Detach(entity); }
        public new IEnumerator<TEntity> GetEnumerator() { return Items.Cast<TEntity>().ToList().GetEnumerator(); }
    }

    /// <summary>The changes pending in a container, by kind.</summary>
    public class EntityChangeSet
    {
        internal EntityChangeSet(IEnumerable<Entity> added, IEnumerable<Entity> modified, IEnumerable<Entity> removed)
        {
            AddedEntities = new ReadOnlyCollection<Entity>(added.ToList());
            ModifiedEntities = new ReadOnlyCollection<Entity>(modified.ToList());
            RemovedEntities = new ReadOnlyCollection<Entity>(removed.ToList());
        }
        public ReadOnlyCollection<Entity> AddedEntities { get; private set; }
        public ReadOnlyCollection<Entity> ModifiedEntities { get; private set; }
        public ReadOnlyCollection<Entity> RemovedEntities { get; private set; }
        public bool IsEmpty { get { return AddedEntities.Count + ModifiedEntities.Count + RemovedEntities.Count == 0; } }
    }

    public class EntityContainer
    {
        private readonly Dictionary<Type, EntitySet> _sets = new Dictionary<Type, EntitySet>();

        protected void CreateEntitySet<TEntity>(EntitySetOperations operations) where TEntity : Entity
        {
            _sets[typeof(TEntity)] = new EntitySet<TEntity>(operations) { EntityContainer = this };
        }
        protected void CreateEntitySet<TEntity>() where TEntity : Entity { CreateEntitySet<TEntity>(EntitySetOperations.None); }

        public EntitySet<TEntity> GetEntitySet<TEntity>() where TEntity : Entity
        {
            EntitySet s;
            if (!_sets.TryGetValue(typeof(TEntity), out s)) throw new InvalidOperationException("No entity set for " + typeof(TEntity).Name);
            return (EntitySet<TEntity>)s;
        }

        public bool TryGetEntitySet(Type entityType, out EntitySet entitySet)
        {
            return _sets.TryGetValue(entityType, out entitySet);
        }

        public EntitySet GetEntitySet(Type entityType)
        {
            for (var t = entityType; t != null; t = t.BaseType)
            {
                EntitySet s;
                if (_sets.TryGetValue(t, out s)) return s;
            }
            throw new InvalidOperationException("No entity set for " + entityType.Name);
        }

        public IEnumerable<EntitySet> EntitySets { get { return _sets.Values; } }
        public bool HasChanges { get { return _sets.Values.Any(s => s.HasChanges); } }

        public EntityChangeSet GetChanges()
        {
            var all = _sets.Values.SelectMany(s => s.Items).ToList();
            return new EntityChangeSet(all.Where(e => e.EntityState == EntityState.New),
                                       all.Where(e => e.EntityState == EntityState.Modified),
                                       _sets.Values.SelectMany(s => s.Removed));
        }

        internal void AcceptChanges() { foreach (var s in _sets.Values) s.AcceptChanges(); }
        public void RejectChanges() { foreach (var s in _sets.Values) s.RejectChanges(); }
        public void Clear() { foreach (var s in _sets.Values) s.Clear(); }
    }

    /// <summary>One entity change as sent to the service's SubmitChanges.</summary>
    [DataContract(Namespace = "DomainServices")]
    public class ChangeSetEntry
    {
        public ChangeSetEntry() { }
        public ChangeSetEntry(int id, Entity entity, Entity originalEntity, EntityOperationType operation)
        {
            Id = id; Entity = entity; OriginalEntity = originalEntity; Operation = operation;
        }
        [DataMember] public int Id { get; set; }
        [DataMember] public Entity Entity { get; set; }
        [DataMember] public Entity OriginalEntity { get; set; }
        [DataMember] public EntityOperationType Operation { get; set; }
        [DataMember] public IEnumerable<ValidationResultInfo> ValidationErrors { get; set; }
        [DataMember] public bool HasConflict { get; set; }
    }

    [DataContract(Namespace = "DomainServices")]
    public class ValidationResultInfo
    {
        [DataMember] public string Message { get; set; }
        [DataMember] public int ErrorCode { get; set; }
        [DataMember] public IEnumerable<string> SourceMemberNames { get; set; }
    }

    /// <summary>The reply of a query operation.</summary>
    [DataContract(Namespace = "DomainServices")]
    public abstract class QueryResult
    {
        [DataMember] public int TotalCount { get; set; }
        public abstract IEnumerable<object> GetRootResults();
        [DataMember] public IEnumerable<Entity> IncludedResults { get; set; }
    }

    [DataContract(Namespace = "DomainServices")]
    public sealed class QueryResult<T> : QueryResult
    {
        public QueryResult() { }
        public QueryResult(IEnumerable<T> results) { RootResults = results; TotalCount = -1; }
        [DataMember] public IEnumerable<T> RootResults { get; set; }
        public override IEnumerable<object> GetRootResults() { return RootResults == null ? Enumerable.Empty<object>() : RootResults.Cast<object>(); }
    }

    [DataContract(Namespace = "DomainServices")]
    public class DomainServiceFault
    {
        [DataMember] public int ErrorCode { get; set; }
        [DataMember] public string ErrorMessage { get; set; }
        [DataMember] public bool IsDomainException { get; set; }
        [DataMember] public string StackTrace { get; set; }
        [DataMember] public IEnumerable<ValidationResultInfo> OperationErrors { get; set; }
    }

    public class DomainException : Exception
    {
        public DomainException() { }
        public DomainException(string message) : base(message) { }
        public DomainException(string message, Exception inner) : base(message, inner) { }
        public int ErrorCode { get; set; }
    }

    public enum OperationErrorStatus { ServerError, ValidationFailed, Conflicts, Unauthorized, NotFound, NotSupported }

    public class DomainOperationException : Exception
    {
        public DomainOperationException(string message, OperationErrorStatus status) : base(message) { Status = status; }
        public DomainOperationException(string message, Exception inner) : base(message, inner) { Status = OperationErrorStatus.ServerError; }
        public OperationErrorStatus Status { get; private set; }
        public int ErrorCode { get; set; }
    }
}

namespace System.ServiceModel.DomainServices.Client.ApplicationServices { internal static class NamespaceHolder { } }

namespace System.ComponentModel.DataAnnotations
{
    /// <summary>Marks a member whose original value travels back to the service with an update.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field | AttributeTargets.Class, AllowMultiple = false)]
    public sealed class RoundtripOriginalAttribute : Attribute { }
}

namespace System.ServiceModel.DomainServices.Client
{
    /// <summary>An entity identity made of several key values, equal when all values are equal in order.</summary>
    public sealed class EntityKey : IEquatable<EntityKey>
    {
        private readonly object[] _values;
        private EntityKey(object[] values) { _values = values; }
        public static EntityKey Create(params object[] keyValues)
        {
            if (keyValues == null || keyValues.Length == 0) throw new ArgumentException("At least one key value is needed.");
            return new EntityKey((object[])keyValues.Clone());
        }
        public static EntityKey Create<T1, T2>(T1 v1, T2 v2) { return new EntityKey(new object[] { v1, v2 }); }
        public static EntityKey Create<T1, T2, T3>(T1 v1, T2 v2, T3 v3) { return new EntityKey(new object[] { v1, v2, v3 }); }
        public bool Equals(EntityKey other) { return other != null && _values.SequenceEqual(other._values); }
        public override bool Equals(object obj) { return Equals(obj as EntityKey); }
        public override int GetHashCode()
        {
            int h = 17;
            foreach (var v in _values) h = h * 31 + (v == null ? 0 : v.GetHashCode());
            return h;
        }
        public override string ToString() { return "{" + string.Join(",", _values.Select(v => Convert.ToString(v))) + "}"; }
    }
}
