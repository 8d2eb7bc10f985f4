// Stand-in for the WCF RIA Services client operations and context (System.ServiceModel.DomainServices.Client):
// DomainContext, EntityQuery, Load/Invoke/Submit operations, DomainClient and WebDomainClient. Operations run
// on a worker thread and complete on the caller's SynchronizationContext, as in Silverlight.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.ServiceModel;
using System.Threading;

namespace System.ServiceModel.DomainServices.Client
{
    /// <summary>
    /// A load, invoke or submit starts on the thread pool through DomainContext.Run and ends in
    /// OperationBase.Complete on the caller's SynchronizationContext. Complete runs the typed
    /// callback, raises Completed and then the IsComplete change, and throws afterwards unless the
    /// callback marked the error as handled. WebDomainClient calls the contract's Begin/End pair by
    /// reflection on a new channel for each call, so the worker thread waits for the reply. A
    /// submit turns the pending changes into numbered ChangeSetEntry items, copies the values the
    /// reply carries onto the sent entities, and accepts all changes.
    /// </summary>
    public abstract class OperationBase : INotifyPropertyChanged
    {
        private readonly object _userState;
        private Exception _error;
        private bool _isErrorHandled, _isComplete, _isCanceled;

        protected OperationBase(object userState) { _userState = userState; }

        public event PropertyChangedEventHandler PropertyChanged;
        public event EventHandler Completed;

        public object UserState { get { return _userState; } }
        public Exception Error { get { return _error; } }
        public bool HasError { get { return _error != null; } }
        public bool IsErrorHandled { get { return _isErrorHandled; } }
        public bool IsComplete { get { return _isComplete; } }
        public bool IsCanceled { get { return _isCanceled; } }
        public virtual bool CanCancel { get { return !_isComplete; } }

        public void MarkErrorAsHandled()
        {
            if (_error == null) throw new InvalidOperationException("The operation has no error to handle.");
            _isErrorHandled = true;
        }

        /// <summary>Cancels a pending operation: its result is dropped when it arrives.</summary>
        public void Cancel()
        {
            if (!CanCancel) throw new InvalidOperationException("The operation cannot be cancelled.");
            _isCanceled = true;
            Finish();
        }

        protected abstract void InvokeCompleteAction();

        internal void Complete(Exception error)
        {
            if (_isComplete) return; // cancelled meanwhile
            _error = error;
            Finish();
            if (error != null && !_isErrorHandled)
                throw new DomainOperationException("Operation failed: " + error.Message, error);
        }

        private void Finish()
        {
            _isComplete = true;
            InvokeCompleteAction();
            var c = Completed;
            if (c != null) c(this, EventArgs.Empty);
            var h = PropertyChanged;
            if (h != null) h(this, new PropertyChangedEventArgs("IsComplete"));
        }
    }

    /// <summary>A query that a load sends to the service.</summary>
    public abstract class EntityQuery
    {
        internal EntityQuery(string queryName, IDictionary<string, object> parameters, bool hasSideEffects, bool isComposable)
        {
            QueryName = queryName;
            Parameters = parameters;
            HasSideEffects = hasSideEffects;
            IsComposable = isComposable;
        }
        public string QueryName { get; private set; }
        public IDictionary<string, object> Parameters { get; private set; }
        public bool HasSideEffects { get; private set; }
        public bool IsComposable { get; private set; }
        public abstract Type EntityType { get; }
        internal Func<IEnumerable, IEnumerable> ClientFilter { get; set; }
    }

    public sealed class EntityQuery<TEntity> : EntityQuery where TEntity : Entity
    {
        internal EntityQuery(string queryName, IDictionary<string, object> parameters, bool hasSideEffects, bool isComposable)
            : base(queryName, parameters, hasSideEffects, isComposable) { }
        public override Type EntityType { get { return typeof(TEntity); } }
    }

    public abstract class LoadOperation : OperationBase
    {
        protected LoadOperation(EntityQuery query, LoadBehavior behavior, object userState) : base(userState)
        {
            EntityQuery = query;
            LoadBehavior = behavior;
            Entities = Enumerable.Empty<Entity>();
            AllEntities = Enumerable.Empty<Entity>();
        }
        public EntityQuery EntityQuery { get; private set; }
        public LoadBehavior LoadBehavior { get; private set; }
        public IEnumerable<Entity> Entities { get; internal set; }
        public IEnumerable<Entity> AllEntities { get; internal set; }
        public int TotalEntityCount { get; internal set; }
    }

    public sealed class LoadOperation<TEntity> : LoadOperation where TEntity : Entity
    {
        private readonly Action<LoadOperation<TEntity>> _callback;
        internal LoadOperation(EntityQuery<TEntity> query, LoadBehavior behavior, Action<LoadOperation<TEntity>> callback, object userState)
            : base(query, behavior, userState) { _callback = callback; }
        public new IEnumerable<TEntity> Entities { get { return base.Entities.Cast<TEntity>(); } }
        public new EntityQuery<TEntity> EntityQuery { get { return (EntityQuery<TEntity>)base.EntityQuery; } }
        protected override void InvokeCompleteAction() { if (_callback != null) _callback(this); }
    }

    public class InvokeOperation : OperationBase
    {
        private readonly Action<InvokeOperation> _callback;
        internal InvokeOperation(string operationName, IDictionary<string, object> parameters, Action<InvokeOperation> callback, object userState)
            : base(userState)
        {
            OperationName = operationName;
            Parameters = parameters;
            _callback = callback;
        }
        public string OperationName { get; private set; }
        public IDictionary<string, object> Parameters { get; private set; }
        public object Value { get; internal set; }
        protected override void InvokeCompleteAction() { if (_callback != null) _callback(this); }
    }

    public sealed class InvokeOperation<TValue> : InvokeOperation
    {
        private readonly Action<InvokeOperation<TValue>> _typedCallback;
        internal InvokeOperation(string operationName, IDictionary<string, object> parameters, Action<InvokeOperation<TValue>> callback, object userState)
            : base(operationName, parameters, null, userState) { _typedCallback = callback; }
        public new TValue Value { get { return base.Value == null ? default(TValue) : (TValue)base.Value; } }
        protected override void InvokeCompleteAction() { if (_typedCallback != null) _typedCallback(this); }
    }

    public sealed class SubmitOperation : OperationBase
    {
        private readonly Action<SubmitOperation> _callback;
        internal SubmitOperation(EntityChangeSet changeSet, Action<SubmitOperation> callback, object userState) : base(userState)
        {
            ChangeSet = changeSet;
            _callback = callback;
            EntitiesInError = Enumerable.Empty<Entity>();
        }
        public EntityChangeSet ChangeSet { get; private set; }
        public IEnumerable<Entity> EntitiesInError { get; internal set; }
        protected override void InvokeCompleteAction() { if (_callback != null) _callback(this); }
    }

    /// <summary>Carries queries, invokes and submits to a domain service.</summary>
    public abstract class DomainClient
    {
        public abstract QueryResult Query(EntityQuery query);
        public abstract object Invoke(string operationName, Type returnType, IDictionary<string, object> parameters);
        public abstract IEnumerable<ChangeSetEntry> Submit(IEnumerable<ChangeSetEntry> changeSet);
    }

    /// <summary>Calls the service through a WCF channel of its contract (the generated IxxxContract with
    /// Begin/End pairs), at the service's address.</summary>
    public sealed class WebDomainClient<TContract> : DomainClient where TContract : class
    {
        private ChannelFactory<TContract> _factory;

        public WebDomainClient(Uri serviceUri) { ServiceUri = serviceUri; }

        public Uri ServiceUri { get; private set; }

        public ChannelFactory<TContract> ChannelFactory
        {
            get
            {
                if (_factory == null)
                {
                    if (!ServiceUri.IsAbsoluteUri) throw new InvalidOperationException("The service address must be absolute: " + ServiceUri);
                    // This stub talks plain text SOAP over BasicHttpBinding. RIA Services'
                    // WebDomainClient uses the service's binary-encoded HTTP endpoint.
                    var binding = new BasicHttpBinding { MaxReceivedMessageSize = int.MaxValue };
                    _factory = new ChannelFactory<TContract>(binding, new EndpointAddress(ServiceUri));
                    // Silverlight's HTTP stack gives every request an HttpRequestMessageProperty that
                    // inspectors fill with headers; desktop WCF adds it only on demand, so it is added here first.
                    _factory.Endpoint.Behaviors.Add(new HttpRequestPropertyBehavior());
                    // Entities travel as their base Entity (change sets, included results): every operation knows the contract's entity types.
                    var entityTypes = typeof(TContract).Assembly.GetTypes().Where(t => typeof(Entity).IsAssignableFrom(t) && !t.IsAbstract).ToList();
                    foreach (var operation in _factory.Endpoint.Contract.Operations)
                        foreach (var t in entityTypes) operation.KnownTypes.Add(t);
                }
                return _factory;
            }
        }

        private object Call(string name, IDictionary<string, object> parameters, params object[] extra)
        {
            MethodInfo begin = typeof(TContract).GetMethod("Begin" + name);
            MethodInfo end = typeof(TContract).GetMethod("End" + name);
            if (begin == null || end == null) throw new NotSupportedException("The service has no operation " + name);
            var ps = begin.GetParameters();
            var args = new object[ps.Length];
            for (int i = 0; i < ps.Length - 2; i++)
            {
                object v = null;
                if ((parameters == null || !parameters.TryGetValue(ps[i].Name, out v)) && i < extra.Length) v = extra[i];
                args[i] = v;
            }
            TContract channel = ChannelFactory.CreateChannel();
            try
            {
                var ar = (IAsyncResult)begin.Invoke(channel, args);
                if (ar == null) throw new CommunicationException("The channel gave no result for " + name);
                return end.Invoke(channel, new object[] { ar });
            }
            catch (TargetInvocationException ex)
            {
                // A fault of the service: a DomainException there is one here (with its code), any other error a failed operation.
                var fault = ex.InnerException as FaultException<DomainServiceFault>;
                if (fault != null && fault.Detail.IsDomainException) throw new DomainException(fault.Detail.ErrorMessage) { ErrorCode = fault.Detail.ErrorCode };
                if (fault != null) throw new DomainOperationException(fault.Detail.ErrorMessage, fault) { ErrorCode = fault.Detail.ErrorCode };
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw(); throw;
            }
            finally
            {
                // Closed after its call: under Mono, aborting an open channel disposes the factory that the context's next call needs.
                var c = channel as ICommunicationObject;
                if (c != null && c.State == CommunicationState.Opened) c.Close(); else if (c != null) c.Abort();
            }
        }

        public override QueryResult Query(EntityQuery query) { return (QueryResult)Call(query.QueryName, query.Parameters); }
        public override object Invoke(string operationName, Type returnType, IDictionary<string, object> parameters) { return Call(operationName, parameters); }
        public override IEnumerable<ChangeSetEntry> Submit(IEnumerable<ChangeSetEntry> changeSet)
        {
            return (IEnumerable<ChangeSetEntry>)Call("SubmitChanges", null, changeSet);
        }
    }

    internal sealed class HttpRequestPropertyBehavior : System.ServiceModel.Description.IEndpointBehavior, System.ServiceModel.Dispatcher.IClientMessageInspector
    {
        public void AddBindingParameters(System.ServiceModel.Description.ServiceEndpoint endpoint, System.ServiceModel.Channels.BindingParameterCollection bindingParameters) { }
        public void ApplyClientBehavior(System.ServiceModel.Description.ServiceEndpoint endpoint, System.ServiceModel.Dispatcher.ClientRuntime clientRuntime) { clientRuntime.MessageInspectors.Add(this); }
        public void ApplyDispatchBehavior(System.ServiceModel.Description.ServiceEndpoint endpoint, System.ServiceModel.Dispatcher.EndpointDispatcher endpointDispatcher) { }
        public void Validate(System.ServiceModel.Description.ServiceEndpoint endpoint) { }

        public object BeforeSendRequest(ref System.ServiceModel.Channels.Message request, IClientChannel channel)
        {
            if (!request.Properties.ContainsKey(System.ServiceModel.Channels.HttpRequestMessageProperty.Name))
                request.Properties.Add(System.ServiceModel.Channels.HttpRequestMessageProperty.Name, new System.ServiceModel.Channels.HttpRequestMessageProperty());
            return null;
        }

        public void AfterReceiveReply(ref System.ServiceModel.Channels.Message reply, object correlationState) { }
    }

    public abstract class DomainContext : INotifyPropertyChanged
    {
        private EntityContainer _container;
        private int _loading;
        private bool _submitting;

        protected DomainContext(DomainClient domainClient)
        {
            if (domainClient == null) throw new ArgumentNullException("domainClient");
            DomainClient = domainClient;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public DomainClient DomainClient { get; private set; }
        public EntityContainer EntityContainer { get { return _container ?? (_container = CreateEntityContainer()); } }
        public bool HasChanges { get { return EntityContainer.HasChanges; } }
        public bool IsLoading { get { return _loading > 0; } }
        public bool IsSubmitting { get { return _submitting; } }

        protected abstract EntityContainer CreateEntityContainer();

        private void Notify(string name)
        {
            var h = PropertyChanged;
            if (h != null) h(this, new PropertyChangedEventArgs(name));
        }

        /// <summary>Checks the operation's parameters against the validation attributes of the operation (none are declared here).</summary>
        protected void ValidateMethod(string methodName, IDictionary<string, object> parameters)
        {
            // In this stub only the name is checked. RIA Services also validates the parameter
            // values against the operation's validation attributes.
            if (string.IsNullOrEmpty(methodName)) throw new ArgumentNullException("methodName");
        }

        public EntityQuery<TEntity> CreateQuery<TEntity>(string queryName, IDictionary<string, object> parameters, bool hasSideEffects, bool isComposable) where TEntity : Entity
        {
            return new EntityQuery<TEntity>(queryName, parameters, hasSideEffects, isComposable);
        }

        // Runs the work on the thread pool and posts the completion back where the call was made.
        private static void Run(Func<object> work, Action<object, Exception> done)
        {
            var sync = SynchronizationContext.Current;
            ThreadPool.QueueUserWorkItem(_ =>
            {
                object result = null; Exception error = null;
                try { result = work(); } catch (Exception ex) { error = ex; }
                if (sync != null) sync.Post(__ => done(result, error), null);
                else done(result, error);
            });
        }

        public LoadOperation<TEntity> Load<TEntity>(EntityQuery<TEntity> query) where TEntity : Entity
        {
            return Load(query, LoadBehavior.KeepCurrent, null, null);
        }

        public LoadOperation<TEntity> Load<TEntity>(EntityQuery<TEntity> query, Action<LoadOperation<TEntity>> callback) where TEntity : Entity
        {
            return Load(query, LoadBehavior.KeepCurrent, callback, null);
        }

        /// <summary>
        /// In this stub throwOnError is ignored, so an unhandled error still throws when the
        /// operation completes. In RIA Services, false lets the error stay on the operation without
        /// being thrown.
        /// </summary>
        public LoadOperation<TEntity> Load<TEntity>(EntityQuery<TEntity> query, bool throwOnError) where TEntity : Entity
        {
            return Load(query, LoadBehavior.KeepCurrent, null, null);
        }

        public LoadOperation<TEntity> Load<TEntity>(EntityQuery<TEntity> query, Action<LoadOperation<TEntity>> callback, object userState) where TEntity : Entity
        {
            return Load(query, LoadBehavior.KeepCurrent, callback, userState);
        }

        /// <summary>
        /// throwOnError is dropped here as well, and the operation gets no callback or user state.
        /// </summary>
        public LoadOperation<TEntity> Load<TEntity>(EntityQuery<TEntity> query, LoadBehavior loadBehavior, bool throwOnError) where TEntity : Entity
        {
            return Load(query, loadBehavior, null, null);
        }

        public virtual LoadOperation<TEntity> Load<TEntity>(EntityQuery<TEntity> query, LoadBehavior loadBehavior, Action<LoadOperation<TEntity>> callback, object userState) where TEntity : Entity
        {
            var op = new LoadOperation<TEntity>(query, loadBehavior, callback, userState);
            _loading++; Notify("IsLoading");
            Run(() => DomainClient.Query(query), (result, error) =>
            {
                _loading--; Notify("IsLoading");
                if (op.IsCanceled) return;
                if (error == null)
                {
                    var qr = (QueryResult)result;
                    var set = EntityContainer.GetEntitySet(typeof(TEntity));
                    var roots = qr.GetRootResults().Cast<Entity>().Select(e => set.LoadEntity(e, loadBehavior)).ToList();
                    var included = (qr.IncludedResults ?? Enumerable.Empty<Entity>())
                        .Select(e => EntityContainer.GetEntitySet(e.GetType()).LoadEntity(e, loadBehavior)).ToList();
                    ((LoadOperation)op).Entities = roots;
                    op.AllEntities = roots.Concat(included).ToList();
                    op.TotalEntityCount = qr.TotalCount < 0 ? roots.Count : qr.TotalCount;
                }
                op.Complete(error);
            });
            return op;
        }

        protected InvokeOperation<TValue> InvokeOperation<TValue>(string operationName, Type returnType, IDictionary<string, object> parameters, bool hasSideEffects, Action<InvokeOperation<TValue>> callback, object userState)
        {
            var op = new InvokeOperation<TValue>(operationName, parameters, callback, userState);
            StartInvoke(op, returnType);
            return op;
        }

        public virtual InvokeOperation InvokeOperation(string operationName, Type returnType, IDictionary<string, object> parameters, bool hasSideEffects, Action<InvokeOperation> callback, object userState)
        {
            // A typed operation, so callers may cast the result to InvokeOperation(Of T).
            var opType = typeof(InvokeOperation<>).MakeGenericType(returnType ?? typeof(object));
            var ctor = opType.GetConstructors(BindingFlags.NonPublic | BindingFlags.Instance)[0];
            var op = (InvokeOperation)ctor.Invoke(new object[] { operationName, parameters, null, userState });
            if (callback != null) op.Completed += (s, e) => callback(op);
            StartInvoke(op, returnType);
            return op;
        }

        private void StartInvoke(InvokeOperation op, Type returnType)
        {
            Run(() => DomainClient.Invoke(op.OperationName, returnType, op.Parameters), (result, error) =>
            {
                if (op.IsCanceled) return;
                op.Value = result;
                op.Complete(error);
            });
        }

        public SubmitOperation SubmitChanges() { return SubmitChanges(null, null); }
        public SubmitOperation SubmitChanges(Action<SubmitOperation> callback) { return SubmitChanges(callback, null); }

        /// <summary>Sends every pending change of the container in one call; on success the changes are accepted.</summary>
        public virtual SubmitOperation SubmitChanges(Action<SubmitOperation> callback, object userState)
        {
            if (_submitting) throw new InvalidOperationException("A submit is already in progress.");
            var changes = EntityContainer.GetChanges();
            var op = new SubmitOperation(changes, callback, userState);
            int id = 0;
            var entries = changes.AddedEntities.Select(e => new ChangeSetEntry(id++, e, null, EntityOperationType.Insert))
                .Concat(changes.ModifiedEntities.Select(e => new ChangeSetEntry(id++, e, e.GetOriginal(), EntityOperationType.Update)))
                .Concat(changes.RemovedEntities.Select(e => new ChangeSetEntry(id++, e, null, EntityOperationType.Delete))).ToList();
            var inError = changes.AddedEntities.Concat(changes.ModifiedEntities).Where(e => e.HasValidationErrors).ToList();
            if (inError.Count > 0)
            {
                op.EntitiesInError = inError;
                var sync = SynchronizationContext.Current;
                Action fail = () => op.Complete(new DomainOperationException("Submit failed: validation errors.", OperationErrorStatus.ValidationFailed));
                if (sync != null) sync.Post(_ => fail(), null); else ThreadPool.QueueUserWorkItem(_ => fail());
                return op;
            }
            _submitting = true; Notify("IsSubmitting");
            Run(() => changes.IsEmpty ? (object)entries : DomainClient.Submit(entries), (result, error) =>
            {
                _submitting = false; Notify("IsSubmitting");
                if (error == null)
                {
                    // Server-generated values (keys, dates) of inserted and updated entities come back in the reply.
                    foreach (var back in ((IEnumerable<ChangeSetEntry>)result) ?? Enumerable.Empty<ChangeSetEntry>())
                    {
                        var sent = entries.FirstOrDefault(x => x.Id == back.Id);
                        if (sent != null && back.Entity != null && sent.Entity != back.Entity && sent.Operation != EntityOperationType.Delete)
                            foreach (var p in Entity.DataMembers(sent.Entity.GetType())) p.SetValue(sent.Entity, p.GetValue(back.Entity, null), null);
                    }
                    EntityContainer.AcceptChanges();
                }
                op.Complete(error);
            });
            return op;
        }

        public void RejectChanges() { EntityContainer.RejectChanges(); }
    }
}
