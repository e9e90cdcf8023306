// Stand-in: a small replacement for the Lucene object mapper that JalriVik.Search calls
// (ToDocument / ToObject), written from its callers on top of Lucene.Net 4.8 and Newtonsoft.Json.
using System;
using System.Collections;
using System.Reflection;
using Newtonsoft.Json;

namespace Lucene.Net.Documents
{
    /// <summary>
    /// Maps an object to a Lucene document and back. Each public property becomes a field named
    /// after it; the properties of objects in a list become fields named "List.Property", one value
    /// per item. Text is analysed, other values (such as a Guid Id) are kept as one exact term. The
    /// whole object is also stored as JSON, from which ToObject rebuilds it.
    /// </summary>
    public static class ObjectMappingExtensions
    {
        private const string SourceField = "$source";

        public static Document ToDocument<T>(this T source)
        {
            var document = new Document();
            AddFields(document, string.Empty, source);
            document.Add(new StoredField(SourceField, JsonConvert.SerializeObject(source)));
            return document;
        }

        public static T ToObject<T>(this Document document)
        {
            return JsonConvert.DeserializeObject<T>(document.Get(SourceField));
        }

        private static void AddFields(Document document, string prefix, object source)
        {
            if (source == null)
            {
                return;
            }

            foreach (PropertyInfo property in source.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!property.CanRead || property.GetIndexParameters().Length > 0)
                {
                    continue;
                }

                object value = property.GetValue(source, null);
                string name = prefix + property.Name;
                if (value == null)
                {
                    continue;
                }

                if (value is string text)
                {
                    document.Add(new TextField(name, text, Field.Store.YES));
                }
                else if (value is IEnumerable items)
                {
                    foreach (object item in items)
                    {
                        AddFields(document, name + ".", item);
                    }
                }
                else if (value.GetType().IsPrimitive || value is Guid || value is DateTime || value is decimal || value.GetType().IsEnum)
                {
                    document.Add(new StringField(name, Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture), Field.Store.YES));
                }
                else
                {
                    AddFields(document, name + ".", value);
                }
            }
        }
    }
}
