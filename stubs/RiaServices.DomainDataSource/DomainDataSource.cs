// Stand-in for the WCF RIA Services DomainDataSource control (System.Windows.Controls): it loads the
// named query of its DomainContext with its QueryParameters, filters the result by its FilterDescriptors,
// keeps it in DataView and submits the context's changes. Called members only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.ServiceModel.DomainServices.Client;

namespace System.ComponentModel
{
    public class PageChangingEventArgs : CancelEventArgs
    {
        public PageChangingEventArgs(int newPageIndex) { NewPageIndex = newPageIndex; }
        public int NewPageIndex { get; private set; }
    }
}

namespace System.Windows.Controls
{
    public enum FilterOperator
    {
        IsLessThan, IsLessThanOrEqualTo, IsEqualTo, IsNotEqualTo, IsGreaterThanOrEqualTo, IsGreaterThan,
        StartsWith, EndsWith, Contains, IsContainedIn
    }

    public class Parameter
    {
        public string ParameterName { get; set; }
        public object Value { get; set; }
    }

    public class ParameterCollection : Collection<Parameter> { }

    public class FilterDescriptor
    {
        public FilterDescriptor() { Operator = FilterOperator.IsEqualTo; }
        public FilterDescriptor(string propertyPath, FilterOperator filterOperator, object filterValue)
        {
            PropertyPath = propertyPath; Operator = filterOperator; Value = filterValue;
        }
        public string PropertyPath { get; set; }
        public FilterOperator Operator { get; set; }
        public object Value { get; set; }

        internal bool Matches(object item)
        {
            object v = item;
            foreach (var part in (PropertyPath ?? "").Split('.'))
            {
                if (v == null) break;
                var p = v.GetType().GetProperty(part);
                v = p == null ? null : p.GetValue(v, null);
            }
            if (Operator == FilterOperator.StartsWith || Operator == FilterOperator.EndsWith || Operator == FilterOperator.Contains)
            {
                var cmp = StringComparison.OrdinalIgnoreCase;
                string s = Convert.ToString(v), f = Convert.ToString(Value) ?? "";
                if (s == null) return false;
                if (Operator == FilterOperator.StartsWith) return s.StartsWith(f, cmp);
                if (Operator == FilterOperator.EndsWith) return s.EndsWith(f, cmp);
                return s.IndexOf(f, cmp) >= 0;
            }
            if (Operator == FilterOperator.IsContainedIn) return Convert.ToString(Value).IndexOf(Convert.ToString(v) ?? "\0", StringComparison.OrdinalIgnoreCase) >= 0;
            int c = Compare(v, Value);
            switch (Operator)
            {
                case FilterOperator.IsLessThan: return c < 0;
                case FilterOperator.IsLessThanOrEqualTo: return c <= 0;
                case FilterOperator.IsEqualTo: return c == 0;
                case FilterOperator.IsNotEqualTo: return c != 0;
                case FilterOperator.IsGreaterThanOrEqualTo: return c >= 0;
                default: return c > 0;
            }
        }

        private static int Compare(object a, object b)
        {
            if (a == null || b == null) return (a == null ? 0 : 1) - (b == null ? 0 : 1);
            if (a.GetType() != b.GetType())
            {
                try { b = Convert.ChangeType(b, Nullable.GetUnderlyingType(a.GetType()) ?? a.GetType()); }
                catch (Exception) { return string.Compare(a.ToString(), b.ToString(), StringComparison.Ordinal); }
            }
            return Comparer.Default.Compare(a, b);
        }
    }

    public class FilterDescriptorCollection : ObservableCollection<FilterDescriptor> { }

    /// <summary>The loaded entities of a DomainDataSource, one page at a time when PageSize is set.</summary>
    public class DomainDataSourceView : IEnumerable, INotifyPropertyChanged
    {
        private readonly DomainDataSource _owner;
        internal readonly List<object> Items = new List<object>();
        private int _pageIndex;

        internal DomainDataSourceView(DomainDataSource owner) { _owner = owner; }

        public event PropertyChangedEventHandler PropertyChanged;
        public event EventHandler<PageChangingEventArgs> PageChanging;
        public event EventHandler<EventArgs> PageChanged;

        private IEnumerable<object> Page
        {
            // This stub pages in memory by slicing the entities that are already loaded. The real
            // DomainDataSource pages on the server when PageSize is set: it adds Skip and Take to
            // the query and loads each page as it moves to it.
            get { return _owner.PageSize > 0 ? Items.Skip(_pageIndex * _owner.PageSize).Take(_owner.PageSize) : Items; }
        }

        public int Count { get { return Page.Count(); } }
        public int PageIndex { get { return _pageIndex; } }
        public int PageSize { get { return _owner.PageSize; } }
        public int PageCount { get { return _owner.PageSize > 0 ? (Items.Count + _owner.PageSize - 1) / _owner.PageSize : (Items.Count > 0 ? 1 : 0); } }
        public bool Contains(object item) { return Items.Contains(item); }

        /// <summary>Adds a new entity to the view and to the context's entity set.</summary>
        public void Add(object item)
        {
            var entity = item as Entity;
            if (entity != null && _owner.DomainContext != null)
                _owner.DomainContext.EntityContainer.GetEntitySet(entity.GetType()).Add(entity);
            Items.Add(item);
            Notify("Count");
        }

        /// <summary>Removes the entity from the view and from the context's entity set.</summary>
        public void Remove(object item)
        {
            var entity = item as Entity;
            if (entity != null && entity.EntitySet != null) entity.EntitySet.Remove(entity);
            Items.Remove(item);
            Notify("Count");
        }

        /// <summary>
        /// This stub only changes the page index within the loaded list and never loads anything.
        /// The real view's page change starts a new load of that page.
        /// </summary>
        public bool MoveToPage(int pageIndex)
        {
            if (pageIndex < 0 || (_owner.PageSize > 0 && pageIndex * _owner.PageSize >= Math.Max(Items.Count, 1))) return false;
            var e = new PageChangingEventArgs(pageIndex);
            var h = PageChanging;
            if (h != null) h(this, e);
            if (e.Cancel) return false;
            _pageIndex = pageIndex;
            var c = PageChanged;
            if (c != null) c(this, EventArgs.Empty);
            Notify("PageIndex");
            return true;
        }

        internal void Reset(IEnumerable<object> items)
        {
            Items.Clear();
            Items.AddRange(items);
            _pageIndex = 0;
            Notify("Count");
        }

        private void Notify(string n)
        {
            var h = PropertyChanged;
            if (h != null) h(this, new PropertyChangedEventArgs(n));
        }

        public IEnumerator GetEnumerator() { return Page.ToList().GetEnumerator(); }
    }

    public class LoadingDataEventArgs : CancelEventArgs
    {
        internal LoadingDataEventArgs(EntityQuery query, LoadBehavior behavior) { Query = query; LoadBehavior = behavior; }
        public EntityQuery Query { get; set; }
        public LoadBehavior LoadBehavior { get; set; }
    }

    public class LoadedDataEventArgs : EventArgs
    {
        internal LoadedDataEventArgs(LoadOperation op)
        {
            _op = op;
            Entities = op.Entities;
            AllEntities = op.AllEntities;
            TotalEntityCount = op.TotalEntityCount;
            Error = op.Error;
            Cancelled = op.IsCanceled;
        }
        private readonly LoadOperation _op;
        public IEnumerable<Entity> Entities { get; private set; }
        public IEnumerable<Entity> AllEntities { get; private set; }
        public int TotalEntityCount { get; private set; }
        public Exception Error { get; private set; }
        public bool HasError { get { return Error != null; } }
        public bool Cancelled { get; private set; }
        public bool IsErrorHandled { get { return _op.IsErrorHandled; } }
        public void MarkErrorAsHandled() { _op.MarkErrorAsHandled(); }
    }

    public class SubmittedChangesEventArgs : EventArgs
    {
        internal SubmittedChangesEventArgs(SubmitOperation op)
        {
            _op = op;
            ChangeSet = op.ChangeSet;
            EntitiesInError = op.EntitiesInError;
            Error = op.Error;
            Cancelled = op.IsCanceled;
        }
        private readonly SubmitOperation _op;
        public EntityChangeSet ChangeSet { get; private set; }
        public IEnumerable<Entity> EntitiesInError { get; private set; }
        public Exception Error { get; private set; }
        public bool HasError { get { return Error != null; } }
        public bool Cancelled { get; private set; }
        public bool IsErrorHandled { get { return _op.IsErrorHandled; } }
        public void MarkErrorAsHandled() { _op.MarkErrorAsHandled(); }
    }

    public class DomainDataSource : Control
    {
        private OperationBase _load, _submit;

        public DomainDataSource()
        {
            QueryParameters = new ParameterCollection();
            FilterDescriptors = new FilterDescriptorCollection();
            DataView = new DomainDataSourceView(this);
        }

        public event EventHandler<LoadingDataEventArgs> LoadingData;
        public event EventHandler<LoadedDataEventArgs> LoadedData;
        public event EventHandler<SubmittedChangesEventArgs> SubmittedChanges;

        public DomainContext DomainContext { get; set; }
        public string QueryName { get; set; }
        public int PageSize { get; set; }
        public LoadBehavior LoadBehavior { get; set; }
        public ParameterCollection QueryParameters { get; private set; }
        public FilterDescriptorCollection FilterDescriptors { get; private set; }
        public DomainDataSourceView DataView { get; private set; }
        public IEnumerable Data { get { return DataView; } }
        public bool IsLoadingData { get { return _load != null && !_load.IsComplete; } }
        public bool IsSubmittingChanges { get { return _submit != null && !_submit.IsComplete; } }
        public bool IsBusy { get { return IsLoadingData || IsSubmittingChanges; } }
        public bool CanLoad { get { return !IsSubmittingChanges && DomainContext != null && (DomainContext == null || !DomainContext.HasChanges); } }
        public bool HasChanges { get { return DomainContext != null && DomainContext.HasChanges; } }

        /// <summary>Calls the context's query method named QueryName (with or without the "Query" suffix).</summary>
        private EntityQuery CreateQuery()
        {
            var t = DomainContext.GetType();
            var m = t.GetMethods().FirstOrDefault(x => x.Name == QueryName && typeof(EntityQuery).IsAssignableFrom(x.ReturnType))
                 ?? t.GetMethods().FirstOrDefault(x => x.Name == QueryName + "Query" && typeof(EntityQuery).IsAssignableFrom(x.ReturnType));
            if (m == null) throw new InvalidOperationException("The domain context has no query " + QueryName);
            var args = m.GetParameters().Select(p =>
            {
                var qp = QueryParameters.FirstOrDefault(x => string.Equals(x.ParameterName, p.Name, StringComparison.OrdinalIgnoreCase));
                if (qp == null || qp.Value == null) return p.ParameterType.IsValueType ? Activator.CreateInstance(p.ParameterType) : null;
                var target = Nullable.GetUnderlyingType(p.ParameterType) ?? p.ParameterType;
                return target.IsInstanceOfType(qp.Value) ? qp.Value : (target.IsEnum ? Enum.ToObject(target, qp.Value) : Convert.ChangeType(qp.Value, target));
            }).ToArray();
            return (EntityQuery)m.Invoke(DomainContext, args);
        }

        public void Load()
        {
            if (DomainContext == null) throw new InvalidOperationException("DomainContext is not set.");
            var loading = new LoadingDataEventArgs(CreateQuery(), LoadBehavior);
            var lh = LoadingData;
            if (lh != null) lh(this, loading);
            if (loading.Cancel) return;
            // DomainContext.Load(Of T)(query, behavior, callback, userState)
            var load = typeof(DomainContext).GetMethods().First(m => m.Name == "Load" && m.GetParameters().Length == 4
                                                                 && m.GetParameters()[1].ParameterType == typeof(LoadBehavior));
            var entityType = loading.Query.EntityType;
            var generic = load.MakeGenericMethod(entityType);
            var done = typeof(DomainDataSource).GetMethod("OnLoaded", BindingFlags.NonPublic | BindingFlags.Instance).MakeGenericMethod(entityType);
            var callback = Delegate.CreateDelegate(typeof(Action<>).MakeGenericType(typeof(LoadOperation<>).MakeGenericType(entityType)), this, done);
            _load = (OperationBase)generic.Invoke(DomainContext, new object[] { loading.Query, loading.LoadBehavior, callback, null });
        }

        private void OnLoaded<T>(LoadOperation<T> op) where T : Entity
        {
            // This stub filters on the client: it loads the whole query result and then keeps only
            // the entities that match every FilterDescriptor. The real DomainDataSource instead
            // composes its FilterDescriptors into the EntityQuery, so the domain service evaluates
            // them before any entity is sent back.
            if (!op.HasError && !op.IsCanceled)
                DataView.Reset(((LoadOperation)op).Entities.Where(e => FilterDescriptors.All(f => f.Matches(e))).Cast<object>());
            var h = LoadedData;
            if (h != null) h(this, new LoadedDataEventArgs(op));
        }

        /// <summary>Empties the view (the loaded entities stay in the context).</summary>
        public void Clear() { DataView.Reset(new object[0]); }

        public void CancelLoad() { if (_load != null && _load.CanCancel) _load.Cancel(); }

        public void SubmitChanges()
        {
            _submit = DomainContext.SubmitChanges(op =>
            {
                var h = SubmittedChanges;
                if (h != null) h(this, new SubmittedChangesEventArgs(op));
            }, null);
        }

        public void CancelSubmit() { if (_submit != null && _submit.CanCancel) _submit.Cancel(); }

        public void RejectChanges()
        {
            DomainContext.RejectChanges();
            DataView.Reset(DataView.Items.OfType<Entity>().Where(e => e.EntityState != EntityState.Detached).Cast<object>().ToList());
        }
    }
}
