// Stand-in for WCF RIA Services (System.ServiceModel.DomainServices.Server): IncludeAttribute.
// Marks an association member whose related entities are sent along with the entity that holds it.
using System;

namespace System.ServiceModel.DomainServices.Server
{
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field, AllowMultiple = true)]
    public sealed class IncludeAttribute : Attribute
    {
    }
}
