// Stand-in for the WCF RIA Services client association types (EntityCollection, EntityRef): the
// related entities are the ones of the parent's container that the generated filter accepts.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;

namespace System.ServiceModel.DomainServices.Client
{
    public class EntityCollectionChangedEventArgs<TEntity> : EventArgs where TEntity : Entity
    {
        public EntityCollectionChangedEventArgs(TEntity entity) { Entity = entity; }
        public TEntity Entity { get; private set; }
    }

    public sealed class EntityCollection<TEntity> : IEnumerable<TEntity>, INotifyCollectionChanged where TEntity : Entity
    {
        private readonly Entity _parent;
        private readonly Func<TEntity, bool> _filter;
        private readonly Action<TEntity> _attach, _detach;
        private readonly List<TEntity> _added = new List<TEntity>();
        private readonly List<TEntity> _removed = new List<TEntity>();

        public EntityCollection(Entity parent, string memberName, Func<TEntity, bool> entityPredicate)
            : this(parent, memberName, entityPredicate, null, null) { }

        public EntityCollection(Entity parent, string memberName, Func<TEntity, bool> entityPredicate, Action<TEntity> attachAction, Action<TEntity> detachAction)
        {
            _parent = parent;
            _filter = entityPredicate;
            _attach = attachAction;
            _detach = detachAction;
        }

        public event NotifyCollectionChangedEventHandler CollectionChanged;
        public event EventHandler<EntityCollectionChangedEventArgs<TEntity>> EntityAdded;
        public event EventHandler<EntityCollectionChangedEventArgs<TEntity>> EntityRemoved;

        private IEnumerable<TEntity> Current()
        {
            IEnumerable<TEntity> loaded = Enumerable.Empty<TEntity>();
            var set = _parent.EntitySet;
            if (set != null && set.EntityContainer != null)
            {
                try { loaded = set.EntityContainer.GetEntitySet(typeof(TEntity)).Cast<TEntity>().Where(_filter); }
                catch (InvalidOperationException) { }
            }
            return loaded.Concat(_added).Where(e => !_removed.Contains(e)).Distinct().ToList();
        }

        public int Count { get { return Current().Count(); } }

        public void Add(TEntity entity)
        {
            // Adding null is not refused here, where the library throws ArgumentNullException.
            if (Current().Contains(entity)) return;
            _removed.Remove(entity);
            _added.Add(entity);
            if (_attach != null) _attach(entity);
            Changed(NotifyCollectionChangedAction.Add, entity, EntityAdded);
        }

        public void Remove(TEntity entity)
        {
            if (!Current().Contains(entity)) return;
            _added.Remove(entity);
            _removed.Add(entity);
            if (_detach != null) _detach(entity);
            Changed(NotifyCollectionChangedAction.Remove, entity, EntityRemoved);
        }

        private void Changed(NotifyCollectionChangedAction action, TEntity entity, EventHandler<EntityCollectionChangedEventArgs<TEntity>> ev)
        {
            if (ev != null) ev(this, new EntityCollectionChangedEventArgs<TEntity>(entity));
            var h = CollectionChanged;
            // This stub always reports a Reset, where the library raises Add or Remove with the
            // entity, so handlers reading NewItems or OldItems get nothing here.
            if (h != null) h(this, new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
        }

        public IEnumerator<TEntity> GetEnumerator() { return Current().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public sealed class EntityRef<TEntity> where TEntity : Entity
    {
        private readonly Entity _parent;
        private readonly Func<TEntity, bool> _filter;
        private TEntity _entity;
        private bool _assigned;

        public EntityRef(Entity parent, string memberName, Func<TEntity, bool> entityPredicate)
        {
            _parent = parent;
            _filter = entityPredicate;
        }

        /// <summary>The assigned entity, or else the first entity of the container the filter accepts.</summary>
        public TEntity Entity
        {
            get
            {
                if (_assigned) return _entity;
                var set = _parent.EntitySet;
                if (set == null || set.EntityContainer == null) return null;
                try { return set.EntityContainer.GetEntitySet(typeof(TEntity)).Cast<TEntity>().FirstOrDefault(_filter); }
                catch (InvalidOperationException) { return null; }
            }
            set { _entity = value; _assigned = value != null; }
        }
    }
}
