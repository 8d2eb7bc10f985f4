// Stand-in for WCF RIA Services (System.ServiceModel.DomainServices.Server): DomainService and
// DomainServiceErrorInfo. A domain service is a class whose public methods are operations called by name;
// Submit carries out a change set through the service's Insert/Update/Delete methods and then persists it.
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace System.ServiceModel.DomainServices.Server
{
    public sealed class DomainServiceErrorInfo
    {
        public DomainServiceErrorInfo(Exception error) { Error = error; }
        public Exception Error { get; set; }
    }

    public abstract class DomainService : IDisposable
    {
        private static readonly string[] InsertPrefixes = { "Insert", "Add", "Create" };
        private static readonly string[] UpdatePrefixes = { "Update", "Change", "Modify" };
        private static readonly string[] DeletePrefixes = { "Delete", "Remove" };

        /// <summary>The public operation of this service with the given name (queries and invokes), or null.</summary>
        public MethodInfo GetOperation(string operationName)
        {
            return GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance)
                .Where(m => m.Name == operationName && m.DeclaringType != typeof(DomainService) && m.DeclaringType != typeof(object))
                .OrderByDescending(m => m.GetParameters().Length)
                .FirstOrDefault();
        }

        /// <summary>Calls an operation; an error goes through OnError before it leaves.</summary>
        public object Invoke(MethodInfo operation, object[] arguments)
        {
            try
            {
                return operation.Invoke(this, arguments);
            }
            catch (TargetInvocationException ex)
            {
                OnError(new DomainServiceErrorInfo(ex.InnerException));
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
                throw;
            }
        }

        /// <summary>The entity types this service accepts in a change set (the parameter types of its change methods).</summary>
        public IEnumerable<Type> GetEntityTypes()
        {
            return GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance)
                .Where(m => ChangeKind(m) != DomainOperation.None)
                .Select(m => m.GetParameters()[0].ParameterType)
                .Distinct();
        }

        /// <summary>The Insert/Update/Delete method of this service for an entity type: by attribute, else by name.</summary>
        public MethodInfo GetChangeMethod(Type entityType, DomainOperation operation)
        {
            return GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance)
                .FirstOrDefault(m => ChangeKind(m) == operation && m.GetParameters()[0].ParameterType == entityType);
        }

        private static DomainOperation ChangeKind(MethodInfo m)
        {
            var ps = m.GetParameters();
            if (ps.Length != 1 || m.ReturnType != typeof(void) || ps[0].ParameterType.IsValueType || ps[0].ParameterType == typeof(string)) return DomainOperation.None;
            if (m.IsDefined(typeof(QueryAttribute), true) || m.IsDefined(typeof(InvokeAttribute), true)) return DomainOperation.None;
            if (m.IsDefined(typeof(InsertAttribute), true)) return DomainOperation.Insert;
            if (m.IsDefined(typeof(UpdateAttribute), true)) return DomainOperation.Update;
            if (m.IsDefined(typeof(DeleteAttribute), true)) return DomainOperation.Delete;
            if (InsertPrefixes.Any(p => m.Name.StartsWith(p, StringComparison.Ordinal))) return DomainOperation.Insert;
            if (UpdatePrefixes.Any(p => m.Name.StartsWith(p, StringComparison.Ordinal))) return DomainOperation.Update;
            if (DeletePrefixes.Any(p => m.Name.StartsWith(p, StringComparison.Ordinal))) return DomainOperation.Delete;
            return DomainOperation.None;
        }

        /// <summary>Carries out each entry through its change method, then persists the change set.</summary>
        public virtual bool Submit(ChangeSet changeSet)
        {
            if (changeSet == null) throw new ArgumentNullException("changeSet");
            foreach (var entry in changeSet.ChangeSetEntries)
            {
                if (entry.Entity == null) throw new DomainException("A change set entry has no entity.");
                var method = GetChangeMethod(entry.Entity.GetType(), entry.Operation);
                if (method == null)
                    throw new DomainException(string.Format("{0} of {1} is not supported by {2}.", entry.Operation, entry.Entity.GetType().Name, GetType().Name));
                Invoke(method, new[] { entry.Entity });
            }
            try
            {
                return PersistChangeSet();
            }
            catch (Exception ex)
            {
                OnError(new DomainServiceErrorInfo(ex));
                throw;
            }
        }

        protected virtual bool PersistChangeSet() { return true; }

        protected virtual void OnError(DomainServiceErrorInfo errorInfo) { }

        public void Dispose() { Dispose(true); GC.SuppressFinalize(this); }

        protected virtual void Dispose(bool disposing) { }
    }
}
