// Stand-in for Silverlight's StartupEventArgs.InitParams: the host page's init params
// ("key=value" pairs) are taken from the command line arguments ("key=value" each).
using System.Collections.Generic;

namespace System.Windows
{
    public static class StartupEventArgsExtensions
    {
        public static IDictionary<string, string> InitParams(this StartupEventArgs e)
        {
            return ParseInitParams(e == null ? null : e.Args);
        }

        /// <summary>Each "key=value" argument becomes one entry; an argument without "=" is a key with an empty value.</summary>
        public static IDictionary<string, string> ParseInitParams(IEnumerable<string> args)
        {
            var result = new Dictionary<string, string>();
            if (args == null) return result;
            foreach (var a in args)
            {
                if (string.IsNullOrEmpty(a)) continue;
                int i = a.IndexOf('=');
                if (i < 0) result[a.Trim()] = "";
                else result[a.Substring(0, i).Trim()] = a.Substring(i + 1).Trim();
            }
            return result;
        }
    }
}
