// Stand-in for WCF RIA Services (System.ServiceModel.DomainServices.Server): ExcludeAttribute.
// Marks a member that is not sent to the client.
using System;

namespace System.ServiceModel.DomainServices.Server
{
    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field | AttributeTargets.Method, AllowMultiple = false)]
    public sealed class ExcludeAttribute : Attribute
    {
    }
}
