// Stand-in for WCF RIA Services (System.ServiceModel.DomainServices.Server): DomainException.
// An error that a domain operation raises on purpose: its message and code go to the client as they are.
using System;

namespace System.ServiceModel.DomainServices.Server
{
    public class DomainException : Exception
    {
        public DomainException() { }
        public DomainException(string message) : base(message) { }
        public DomainException(string message, int errorCode) : base(message) { ErrorCode = errorCode; }

        public int ErrorCode { get; set; }
    }
}
