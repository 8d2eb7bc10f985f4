// Stand-in for WCF RIA Services (System.ServiceModel.DomainServices.Hosting): DomainServiceHttpModule.
// Serves the domain services named by the application's .svc files (<%@ ServiceHost Service="Type" %>) at
// their addresses, in the SOAP 1.1 form that a basicHttpBinding client sends:
//   POST .../Name.svc   SOAPAction: "http://tempuri.org/<Service>/<Operation>"
//   <s:Envelope><s:Body><Operation xmlns="http://tempuri.org/"><param>..</param>..</Operation></s:Body></s:Envelope>
// A GET .../Name.svc/<Operation>?param=value calls an operation with simple parameters.
// The operation runs inside the request, so HttpContext.Current.Request.Headers (SessionID, ProjectID,
// LetterLibraryID) are the caller's. The reply is <OperationResponse><OperationResult>..; a query's result is a
// QueryResult (IncludedResults: the entities of [Include] members, TotalCount, RootResults); SubmitChanges carries the change set through the service's own
// Insert/Update/Delete methods and sends the entries back; an error is a SOAP fault holding a DomainServiceFault.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.ServiceModel.DomainServices.Server;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Xml;
using System.Xml.Linq;

namespace System.ServiceModel.DomainServices.Hosting
{
    /// <summary>
    /// Answers every request whose path contains .svc by itself: it parses the SOAP body or the
    /// query string, calls the named operation on a new instance of the service, writes the SOAP
    /// reply and ends the request. The real module only routes such requests on to WCF's service
    /// hosting, which parses and serializes the messages. This stub takes the service type from the
    /// Service attribute of a .svc file that must exist on disk, and answers 404 otherwise. The
    /// real module also serves domain services that have no .svc file, under a name formed from the
    /// type's full name.
    /// </summary>
    public sealed class DomainServiceHttpModule : IHttpModule
    {
        internal static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        internal static readonly XNamespace Tempuri = "http://tempuri.org/";
        internal static readonly XNamespace Ria = "DomainServices";
        internal static readonly XNamespace Xsi = "http://www.w3.org/2001/XMLSchema-instance";

        public void Init(HttpApplication context)
        {
            context.BeginRequest += (sender, e) =>
            {
                var app = (HttpApplication)sender;
                string path = app.Request.Path;
                int svc = path.IndexOf(".svc", StringComparison.OrdinalIgnoreCase);
                if (svc < 0) return;
                ProcessRequest(app.Context, path.Substring(0, svc + 4), path.Substring(svc + 4).Trim('/'));
                app.CompleteRequest();
            };
        }

        public void Dispose() { }

        private static void ProcessRequest(HttpContext context, string svcPath, string pathOperation)
        {
            HttpResponse response = context.Response;
            Type serviceType = FindServiceType(context, svcPath);
            if (serviceType == null)
            {
                response.StatusCode = 404;
                response.Write("No domain service at " + svcPath);
                return;
            }
            string operationName = "";
            XElement body = null;
            try
            {
                if (context.Request.HttpMethod == "POST")
                {
                    using (var reader = XmlReader.Create(context.Request.InputStream))
                        body = XDocument.Load(reader).Root.Element(Soap + "Body").Elements().First();
                    string action = (context.Request.Headers["SOAPAction"] ?? "").Trim('"');
                    operationName = action.Length > 0 ? action.Substring(action.LastIndexOf('/') + 1) : body.Name.LocalName;
                }
                else
                {
                    operationName = pathOperation;
                }
                XElement reply;
                using (var service = (DomainService)Activator.CreateInstance(serviceType))
                {
                    if (operationName == "SubmitChanges")
                        reply = Submit(service, body);
                    else
                        reply = Invoke(service, operationName, body, context.Request.QueryString);
                }
                WriteEnvelope(response, 200, reply);
            }
            catch (Exception ex)
            {
                if (ex is TargetInvocationException && ex.InnerException != null) ex = ex.InnerException;
                var domainException = ex as DomainException;
                int code = domainException != null ? domainException.ErrorCode : 500;
                var fault = new XElement(Soap + "Fault",
                    new XElement("faultcode", "s:Client"),
                    new XElement("faultstring", ex.Message),
                    new XElement("detail",
                        new XElement(Ria + "DomainServiceFault",
                            new XElement(Ria + "ErrorCode", code),
                            new XElement(Ria + "ErrorMessage", ex.Message),
                            new XElement(Ria + "IsDomainException", domainException != null ? "true" : "false"),
                            new XElement(Ria + "OperationErrors", new XAttribute(Xsi + "nil", "true")),
                            new XElement(Ria + "StackTrace", domainException != null ? "" : ex.ToString()))));
                WriteEnvelope(response, 500, fault);
            }
        }

        /// <summary>The type named by the Service attribute of the .svc file, if it is a client-accessible domain service.</summary>
        private static Type FindServiceType(HttpContext context, string svcPath)
        {
            string file = context.Server.MapPath(svcPath);
            if (!File.Exists(file)) return null;
            Match m = Regex.Match(File.ReadAllText(file), "Service\\s*=\\s*\"([^\"]+)\"");
            if (!m.Success) return null;
            Type type = System.Web.Compilation.BuildManager.GetType(m.Groups[1].Value, false);
            if (type == null || !typeof(DomainService).IsAssignableFrom(type) || !type.IsDefined(typeof(EnableClientAccessAttribute), true)) return null;
            return type;
        }

        private static XElement Invoke(DomainService service, string operationName, XElement body, System.Collections.Specialized.NameValueCollection query)
        {
            MethodInfo method = service.GetOperation(operationName);
            if (method == null) throw new DomainException("The service has no operation " + operationName);
            ParameterInfo[] ps = method.GetParameters();
            var args = new object[ps.Length];
            for (int i = 0; i < ps.Length; i++)
            {
                Type t = ps[i].ParameterType;
                XElement el = body == null ? null : body.Elements().FirstOrDefault(x => x.Name.LocalName == ps[i].Name);
                if (el != null)
                    args[i] = ReadValue(el, t);
                else if (query[ps[i].Name] != null)
                    args[i] = ConvertSimple(query[ps[i].Name], t);
                else
                    args[i] = t.IsValueType ? Activator.CreateInstance(t) : null;
            }
            object result = service.Invoke(method, args);
            var reply = new XElement(Tempuri + (operationName + "Response"));
            if (method.ReturnType == typeof(void)) return reply;
            XElement resultElement;
            if (IsQuery(method))
            {
                var items = result == null ? new List<object>() : (result is IEnumerable && !(result is string) ? ((IEnumerable)result).Cast<object>().ToList() : new List<object> { result });
                Type itemType = ElementType(method.ReturnType) ?? method.ReturnType;
                var root = new XElement(Ria + "RootResults");
                var included = new XElement(Ria + "IncludedResults");
                foreach (object item in items)
                {
                    root.Add(WriteValue(item, itemType, null));
                    foreach (object related in Included(item))
                        included.Add(WriteTyped(related, XName.Get("Entity", ClientEntityNamespace)));
                }
                resultElement = new XElement(Tempuri + (operationName + "Result"),
                    included, new XElement(Ria + "TotalCount", items.Count), root);
            }
            else
            {
                resultElement = WriteValue(result, method.ReturnType, Tempuri + (operationName + "Result"));
            }
            reply.Add(resultElement);
            return reply;
        }

        /// <summary>A query returns entities (types with a [Key] member) or is marked [Query]; everything else is an invoke.</summary>
        private static bool IsQuery(MethodInfo method)
        {
            if (method.IsDefined(typeof(QueryAttribute), true)) return true;
            if (method.IsDefined(typeof(InvokeAttribute), true)) return false;
            Type t = ElementType(method.ReturnType) ?? method.ReturnType;
            return t.GetProperties().Any(p => p.IsDefined(typeof(KeyAttribute), true) || p.GetCustomAttributes(true).Any(a => a.GetType().Name == "EdmScalarPropertyAttribute" && (bool)a.GetType().GetProperty("EntityKeyProperty").GetValue(a, null)));
        }

        private static Type ElementType(Type t)
        {
            if (t == typeof(string) || t == typeof(byte[])) return null;
            Type e = t.IsGenericType && t.GetGenericTypeDefinition() == typeof(IEnumerable<>) ? t
                : t.GetInterfaces().FirstOrDefault(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IEnumerable<>));
            return e == null ? null : e.GetGenericArguments()[0];
        }

        private const string ClientEntityNamespace = "http://schemas.datacontract.org/2004/07/System.ServiceModel.DomainServices.Client";

        /// <summary>The entities that an entity's [Include] members hold; they go along in IncludedResults.</summary>
        private static IEnumerable<object> Included(object entity)
        {
            foreach (PropertyInfo p in entity.GetType().GetProperties())
            {
                if (!p.IsDefined(typeof(IncludeAttribute), true)) continue;
                object value = p.GetValue(entity, null);
                if (value is IEnumerable && !(value is string))
                    foreach (object o in (IEnumerable)value) yield return o;
                else if (value != null)
                    yield return value;
            }
        }

        /// <summary>An entity under a given element name, with its own type named in i:type (the element's declared type is a base).</summary>
        private static XElement WriteTyped(object entity, XName name)
        {
            XElement element = WriteValue(entity, entity.GetType(), name);
            XmlQualifiedName type = ContractName(entity.GetType());
            element.SetAttributeValue(XNamespace.Xmlns + "e", type.Namespace);
            element.SetAttributeValue(Xsi + "type", "e:" + type.Name);
            return element;
        }

        private static XElement Submit(DomainService service, XElement body)
        {
            if (body == null) throw new DomainException("SubmitChanges needs a change set.");
            var entityTypes = service.GetEntityTypes().ToList();
            var entries = new List<ChangeSetEntry>();
            foreach (XElement e in body.Elements().First().Elements())
            {
                var entry = new ChangeSetEntry();
                entry.Id = int.Parse(e.Element(Ria + "Id").Value);
                entry.Operation = (DomainOperation)Enum.Parse(typeof(DomainOperation), e.Element(Ria + "Operation").Value);
                entry.Entity = ReadEntity(e.Element(Ria + "Entity"), entityTypes);
                entry.OriginalEntity = ReadEntity(e.Element(Ria + "OriginalEntity"), entityTypes);
                entries.Add(entry);
            }
            service.Submit(new ChangeSet(entries));
            var result = new XElement(Tempuri + "SubmitChangesResult");
            foreach (var entry in entries)
            {
                // HasConflict is always written as false, and no conflict or validation members
                // are sent back. The real service reports concurrency conflicts and validation
                // errors for each entry.
                result.Add(new XElement(Ria + "ChangeSetEntry", WriteTyped(entry.Entity, Ria + "Entity"),
                    new XElement(Ria + "HasConflict", "false"),
                    new XElement(Ria + "Id", entry.Id),
                    new XElement(Ria + "Operation", entry.Operation.ToString())));
            }
            return new XElement(Tempuri + "SubmitChangesResponse", result);
        }

        private static object ReadEntity(XElement el, List<Type> entityTypes)
        {
            if (el == null || (string)el.Attribute(Xsi + "nil") == "true") return null;
            string typeName = (string)el.Attribute(Xsi + "type") ?? "";
            typeName = typeName.Substring(typeName.IndexOf(':') + 1);
            Type t = entityTypes.FirstOrDefault(x => ContractName(x).Name == typeName);
            if (t == null) throw new DomainException("The service takes no entities of type " + typeName);
            return ReadValue(el, t);
        }

        private static XmlQualifiedName ContractName(Type t)
        {
            return new XsdDataContractExporter().GetRootElementName(t);
        }

        private static object ReadValue(XElement el, Type t)
        {
            if ((string)el.Attribute(Xsi + "nil") == "true") return t.IsValueType ? Activator.CreateInstance(t) : null;
            var serializer = new DataContractSerializer(t, el.Name.LocalName, el.Name.NamespaceName);
            // Read from the element's text: Mono's reader over an XElement trips the serializer on member values.
            using (var reader = XmlReader.Create(new StringReader(el.ToString(SaveOptions.DisableFormatting))))
                return serializer.ReadObject(reader);
        }

        /// <summary>Writes a value with the data contract serializer, under the given element name or the type's own.</summary>
        private static XElement WriteValue(object value, Type declared, XName name)
        {
            if (name == null)
            {
                XmlQualifiedName q = ContractName(declared);
                name = XName.Get(q.Name, q.Namespace);
            }
            if (value == null) return new XElement(name, new XAttribute(Xsi + "nil", "true"));
            var serializer = new DataContractSerializer(declared, name.LocalName, name.NamespaceName);
            // Through text: the writer of an XDocument takes no base64 (byte[] members).
            var text = new StringWriter();
            using (XmlWriter writer = XmlWriter.Create(text, new XmlWriterSettings { OmitXmlDeclaration = true }))
                serializer.WriteObject(writer, value);
            return XElement.Parse(text.ToString());
        }

        private static object ConvertSimple(string text, Type t)
        {
            Type u = Nullable.GetUnderlyingType(t) ?? t;
            if (u.IsEnum) return Enum.Parse(u, text);
            return TypeDescriptor.GetConverter(u).ConvertFromInvariantString(text);
        }

        private static void WriteEnvelope(HttpResponse response, int status, XElement content)
        {
            var envelope = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "s", Soap.NamespaceName),
                new XElement(Soap + "Body", content));
            response.StatusCode = status;
            response.ContentType = "text/xml; charset=utf-8";
            response.Write(envelope.ToString(SaveOptions.DisableFormatting));
        }
    }
}
