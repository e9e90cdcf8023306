// Stand-in for Microsoft.XmlDiffPatch (the library is not served): XmlDiff compares two XML
// trees and writes the differences as an xmldiff diffgram (xd:node, xd:add, xd:change, xd:remove).
// Only the members that FenviTo, QuataLix and SyvoNo call are here.
using System;
using System.Linq;
using System.Xml;
using System.Xml.Linq;

namespace Microsoft.XmlDiffPatch
{
    /// <summary>
    /// Compares two XML trees and writes an xd:xmldiff diffgram of node, add, change and remove
    /// entries, returning true when nothing differs. Unlike Microsoft's XmlDiff, which searches for
    /// a short edit script, this pairs children only by position. One inserted child therefore
    /// reports differences at every later position plus an add at the end.
    /// </summary>
    [Flags]
    public enum XmlDiffOptions
    {
        None = 0,
        IgnoreComments = 8,
        IgnoreWhitespace = 64,
    }

    public class XmlDiff
    {
        public const string NamespaceUri = "http://schemas.microsoft.com/xmltools/2002/xmldiff";
        private static readonly XNamespace Xd = NamespaceUri;
        private readonly XmlDiffOptions _options;

        public XmlDiff(XmlDiffOptions options)
        {
            _options = options;
        }

        /// <summary>
        /// Compares the two documents; writes the diffgram to <paramref name="diffgramWriter"/> and
        /// returns true when they are identical.
        /// </summary>
        public bool Compare(XmlReader sourceReader, XmlReader changedReader, XmlWriter diffgramWriter)
        {
            var loadOptions = (_options & XmlDiffOptions.IgnoreWhitespace) != 0 ? LoadOptions.None : LoadOptions.PreserveWhitespace;
            XElement source = XElement.Load(sourceReader, loadOptions);
            XElement changed = XElement.Load(changedReader, loadOptions);

            // The root carries only the namespace declaration. Microsoft's diffgram also records a
            // hash of the source document and the options used, and XmlPatch checks these before
            // applying it.
            var root = new XElement(Xd + "xmldiff", new XAttribute(XNamespace.Xmlns + "xd", NamespaceUri));
            bool identical;
            if (source.Name != changed.Name)
            {
                root.Add(new XElement(Xd + "remove", new XAttribute("match", "1")),
                         new XElement(Xd + "add", new XElement(changed)));
                identical = false;
            }
            else
            {
                var node = new XElement(Xd + "node", new XAttribute("match", "1"));
                identical = CompareElements(source, changed, node);
                if (!identical) root.Add(node);
            }
            root.WriteTo(diffgramWriter);
            return identical;
        }

        /// <summary>
        /// Compares two nodes (documents, fragments or elements) as the reader overload compares documents.
        /// </summary>
        public bool Compare(XmlNode sourceNode, XmlNode changedNode, XmlWriter diffgramWriter)
        {
            return Compare(new XmlNodeReader(sourceNode), new XmlNodeReader(changedNode), diffgramWriter);
        }

        /// <summary>Records in <paramref name="diff"/> how <paramref name="changed"/> differs from <paramref name="source"/>.</summary>
        private bool CompareElements(XElement source, XElement changed, XElement diff)
        {
            bool identical = true;

            foreach (var attribute in source.Attributes().Where(a => !a.IsNamespaceDeclaration))
            {
                var other = changed.Attribute(attribute.Name);
                if (other == null)
                {
                    diff.Add(new XElement(Xd + "remove", new XAttribute("match", "@" + attribute.Name.LocalName)));
                    identical = false;
                }
                else if (other.Value != attribute.Value)
                {
                    diff.Add(new XElement(Xd + "change", new XAttribute("match", "@" + attribute.Name.LocalName), other.Value));
                    identical = false;
                }
            }
            foreach (var attribute in changed.Attributes().Where(a => !a.IsNamespaceDeclaration && source.Attribute(a.Name) == null))
            {
                diff.Add(new XElement(Xd + "add", new XAttribute("type", "2"), new XAttribute("name", attribute.Name.LocalName), attribute.Value));
                identical = false;
            }

            var sourceNodes = Significant(source).ToList();
            var changedNodes = Significant(changed).ToList();
            int common = Math.Min(sourceNodes.Count, changedNodes.Count);
            for (int i = 0; i < common; i++)
            {
                string match = (i + 1).ToString();
                XNode a = sourceNodes[i], b = changedNodes[i];
                if (a is XElement ea && b is XElement eb && ea.Name == eb.Name)
                {
                    var node = new XElement(Xd + "node", new XAttribute("match", match));
                    if (!CompareElements(ea, eb, node))
                    {
                        diff.Add(node);
                        identical = false;
                    }
                }
                else if (a is XText ta && b is XText tb)
                {
                    if (ta.Value != tb.Value)
                    {
                        diff.Add(new XElement(Xd + "change", new XAttribute("match", match), tb.Value));
                        identical = false;
                    }
                }
                else if (!XNode.DeepEquals(a, b))
                {
                    diff.Add(new XElement(Xd + "remove", new XAttribute("match", match)),
                             new XElement(Xd + "add", Copy(b)));
                    identical = false;
                }
            }
            if (sourceNodes.Count > common)
            {
                string match = common + 1 == sourceNodes.Count ? (common + 1).ToString() : $"{common + 1}-{sourceNodes.Count}";
                diff.Add(new XElement(Xd + "remove", new XAttribute("match", match)));
                identical = false;
            }
            if (changedNodes.Count > common)
            {
                diff.Add(new XElement(Xd + "add", changedNodes.Skip(common).Select(Copy)));
                identical = false;
            }
            return identical;
        }

        private System.Collections.Generic.IEnumerable<XNode> Significant(XElement element)
        {
            foreach (var node in element.Nodes())
            {
                if (node is XComment && (_options & XmlDiffOptions.IgnoreComments) != 0) continue;
                if (node is XText text && !(node is XCData) && (_options & XmlDiffOptions.IgnoreWhitespace) != 0 && string.IsNullOrWhiteSpace(text.Value)) continue;
                yield return node;
            }
        }

        private static object Copy(XNode node)
        {
            switch (node)
            {
                case XElement e: return new XElement(e);
                case XText t: return t.Value;
                case XComment c: return new XComment(c.Value);
                default: return node.ToString();
            }
        }
    }
}
