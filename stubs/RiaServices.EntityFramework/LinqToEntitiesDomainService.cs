// Stand-in for WCF RIA Services (System.ServiceModel.DomainServices.EntityFramework): LinqToEntitiesDomainService.
// A domain service over an EF ObjectContext: the context is made on first use by CreateObjectContext,
// a submit is saved with SaveChanges, and the context is disposed with the service.
using System.Data.Objects;
using System.ServiceModel.DomainServices.Server;

namespace System.ServiceModel.DomainServices.EntityFramework
{
    public abstract class LinqToEntitiesDomainService<TContext> : DomainService where TContext : ObjectContext, new()
    {
        private TContext _objectContext;

        protected TContext ObjectContext
        {
            get
            {
                if (_objectContext == null) _objectContext = CreateObjectContext();
                return _objectContext;
            }
        }

        protected virtual TContext CreateObjectContext() { return new TContext(); }

        /// <summary>Saves what the change methods did to the context; a context never touched has nothing to save.</summary>
        protected override bool PersistChangeSet()
        {
            if (_objectContext != null) _objectContext.SaveChanges();
            return true;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && _objectContext != null) { _objectContext.Dispose(); _objectContext = null; }
            base.Dispose(disposing);
        }
    }
}
