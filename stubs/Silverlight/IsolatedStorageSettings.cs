// Stand-in for Silverlight's System.IO.IsolatedStorage.IsolatedStorageSettings: a key/value store kept
// in the user's isolated storage (one file per store), loaded on first use and written by Save().
using System.Collections;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml;

namespace System.IO.IsolatedStorage
{
    public sealed class IsolatedStorageSettings : IDictionary<string, object>, IDictionary
    {
        private static IsolatedStorageSettings _application;
        private readonly string _fileName;
        private readonly Dictionary<string, object> _values = new Dictionary<string, object>();

        private IsolatedStorageSettings(string fileName)
        {
            _fileName = fileName;
            Load();
        }

        /// <summary>
        /// Silverlight saves ApplicationSettings by itself when the application exits. Here nothing
        /// is written unless Save is called, so changes made without a Save are lost when the
        /// process ends.
        /// </summary>
        public static IsolatedStorageSettings ApplicationSettings
        {
            get { return _application ?? (_application = new IsolatedStorageSettings("__ApplicationSettings")); }
        }

        private static IsolatedStorageFile Store()
        {
            return IsolatedStorageFile.GetStore(IsolatedStorageScope.User | IsolatedStorageScope.Assembly, null, null);
        }

        private void Load()
        {
            using (var store = Store())
            {
                if (!store.FileExists(_fileName)) return;
                using (var stream = store.OpenFile(_fileName, FileMode.Open, FileAccess.Read))
                using (var reader = XmlReader.Create(stream))
                {
                    while (reader.ReadToFollowing("entry"))
                    {
                        string key = reader.GetAttribute("key");
                        Type type = Type.GetType(reader.GetAttribute("type"), false);
                        string xml = reader.ReadElementContentAsString();
                        if (type == null) continue; // a type that no longer exists: the entry is dropped
                        using (var sr = XmlReader.Create(new StringReader(xml)))
                            _values[key] = new DataContractSerializer(type).ReadObject(sr);
                    }
                }
            }
        }

        /// <summary>Writes every entry to the store's file.</summary>
        public void Save()
        {
            using (var store = Store())
            using (var stream = store.OpenFile(_fileName, FileMode.Create, FileAccess.Write))
            using (var writer = XmlWriter.Create(stream))
            {
                writer.WriteStartElement("settings");
                foreach (var pair in _values)
                {
                    if (pair.Value == null) continue;
                    var sw = new StringWriter();
                    using (var xw = XmlWriter.Create(sw))
                        new DataContractSerializer(pair.Value.GetType()).WriteObject(xw, pair.Value);
                    writer.WriteStartElement("entry");
                    writer.WriteAttributeString("key", pair.Key);
                    writer.WriteAttributeString("type", pair.Value.GetType().AssemblyQualifiedName);
                    writer.WriteString(sw.ToString());
                    writer.WriteEndElement();
                }
                writer.WriteEndElement();
            }
        }

        public object this[string key]
        {
            get { return _values[key]; }
            set { _values[key] = value; }
        }

        public bool Contains(string key) { return _values.ContainsKey(key); }
        public void Add(string key, object value) { _values.Add(key, value); }
        public bool Remove(string key) { return _values.Remove(key); }
        public void Clear() { _values.Clear(); }
        public bool TryGetValue<T>(string key, out T value)
        {
            object o;
            if (_values.TryGetValue(key, out o) && o is T) { value = (T)o; return true; }
            value = default(T);
            return false;
        }
        public int Count { get { return _values.Count; } }
        public ICollection Keys { get { return _values.Keys; } }
        public ICollection Values { get { return _values.Values; } }

        // interface plumbing
        bool IDictionary<string, object>.TryGetValue(string key, out object value) { return _values.TryGetValue(key, out value); }
        bool IDictionary<string, object>.ContainsKey(string key) { return _values.ContainsKey(key); }
        ICollection<string> IDictionary<string, object>.Keys { get { return _values.Keys; } }
        ICollection<object> IDictionary<string, object>.Values { get { return _values.Values; } }
        void ICollection<KeyValuePair<string, object>>.Add(KeyValuePair<string, object> item) { _values.Add(item.Key, item.Value); }
        bool ICollection<KeyValuePair<string, object>>.Contains(KeyValuePair<string, object> item) { return ((ICollection<KeyValuePair<string, object>>)_values).Contains(item); }
        void ICollection<KeyValuePair<string, object>>.CopyTo(KeyValuePair<string, object>[] array, int index) { ((ICollection<KeyValuePair<string, object>>)_values).CopyTo(array, index); }
        bool ICollection<KeyValuePair<string, object>>.Remove(KeyValuePair<string, object> item) { return ((ICollection<KeyValuePair<string, object>>)_values).Remove(item); }
        bool ICollection<KeyValuePair<string, object>>.IsReadOnly { get { return false; } }
        IEnumerator<KeyValuePair<string, object>> IEnumerable<KeyValuePair<string, object>>.GetEnumerator() { return _values.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return _values.GetEnumerator(); }
        object IDictionary.this[object key] { get { return _values[(string)key]; } set { _values[(string)key] = value; } }
        void IDictionary.Add(object key, object value) { _values.Add((string)key, value); }
        bool IDictionary.Contains(object key) { return _values.ContainsKey((string)key); }
        void IDictionary.Remove(object key) { _values.Remove((string)key); }
        IDictionaryEnumerator IDictionary.GetEnumerator() { return _values.GetEnumerator(); }
        bool IDictionary.IsFixedSize { get { return false; } }
        bool IDictionary.IsReadOnly { get { return false; } }
        void ICollection.CopyTo(Array array, int index) { ((ICollection)_values).CopyTo(array, index); }
        object ICollection.SyncRoot { get { return ((ICollection)_values).SyncRoot; } }
        bool ICollection.IsSynchronized { get { return false; } }
    }
}
