// Stand-in for WCF RIA Services (System.ServiceModel.DomainServices.Hosting): EnableClientAccessAttribute.
// Marks a domain service that clients may call; DomainServiceHttpModule serves only such services.
using System;

namespace System.ServiceModel.DomainServices.Hosting
{
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = true)]
    public sealed class EnableClientAccessAttribute : Attribute { }
}
