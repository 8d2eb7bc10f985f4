// Stand-in for WCF RIA Services (System.ServiceModel.DomainServices.EntityFramework): ObjectContextExtensions.
// AttachAsModified attaches an entity that was not loaded by the context and marks it modified,
// so that SaveChanges writes it (or DeleteObject deletes it) by its key without reading it first.
using System.Data;
using System.Data.Objects;

namespace System.ServiceModel.DomainServices.EntityFramework
{
    public static class ObjectContextExtensions
    {
        public static void AttachAsModified<T>(this ObjectSet<T> objectSet, T current) where T : class
        {
            if (objectSet == null) throw new ArgumentNullException("objectSet");
            if (current == null) throw new ArgumentNullException("current");
            objectSet.Attach(current);
            objectSet.Context.ObjectStateManager.ChangeObjectState(current, EntityState.Modified);
        }
    }
}
