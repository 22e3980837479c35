// Stand-in for the NRtfTree RTF library (not served by any registry here), written from the calls
// that 009_ArrearRebate makes: an RTF file is read into a tree (a root node holding the document's
// groups; a group holds keywords, control symbols, text and groups), nodes are found, cloned,
// inserted and removed, and the tree is written back as RTF.
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Net.Sgoliver.NRtfTree.Core
{
    public enum RtfNodeType { Root, Keyword, Control, Text, Group }

    public class RtfTree
    {
        public RtfTreeNode RootNode { get; private set; } = new RtfTreeNode(RtfNodeType.Root, "ROOT", false, 0);

        /// <summary>Reads an RTF file into the tree; \'hh and \uN escapes become text.</summary>
        public int LoadRtfFile(string path)
        {
            string rtf = File.ReadAllText(path, Encoding.GetEncoding(1252));
            RootNode = new RtfTreeNode(RtfNodeType.Root, "ROOT", false, 0);
            RtfTreeNode current = RootNode;
            var text = new StringBuilder();
            int i = 0;
            void FlushText()
            {
                if (text.Length == 0) return;
                current.ChildNodes.Add(new RtfTreeNode(RtfNodeType.Text, text.ToString(), false, 0));
                text.Clear();
            }
            while (i < rtf.Length)
            {
                char c = rtf[i];
                if (c == '{')
                {
                    FlushText();
                    var group = new RtfTreeNode(RtfNodeType.Group, "GROUP", false, 0);
                    current.ChildNodes.Add(group);
                    current = group;
                    i++;
                }
                else if (c == '}')
                {
                    FlushText();
                    // A closing brace with no open group falls back to the root here, and parsing
                    // goes on. Because of this, and because 434 returns 0 in every case, this stub
                    // never reports unbalanced braces; NRtfTree's LoadRtfFile returns -1 when the
                    // braces do not balance.
                    current = current.ParentNode ?? RootNode;
                    i++;
                }
                else if (c == '\\' && i + 1 < rtf.Length)
                {
                    char n = rtf[i + 1];
                    if (char.IsLetter(n))
                    {
                        int start = i + 1;
                        i = start;
                        while (i < rtf.Length && char.IsLetter(rtf[i])) i++;
                        string word = rtf.Substring(start, i - start);
                        int pstart = i;
                        if (i < rtf.Length && (rtf[i] == '-' || char.IsDigit(rtf[i]))) i++;
                        while (i < rtf.Length && char.IsDigit(rtf[i])) i++;
                        bool hasParam = i > pstart;
                        int param = hasParam ? int.Parse(rtf.Substring(pstart, i - pstart)) : 0;
                        if (i < rtf.Length && rtf[i] == ' ') i++;
                        if (word == "u" && hasParam)
                        {
                            text.Append((char)(param < 0 ? param + 65536 : param));
                            if (i < rtf.Length && rtf[i] == '?') i++;
                            continue;
                        }
                        FlushText();
                        current.ChildNodes.Add(new RtfTreeNode(RtfNodeType.Keyword, word, hasParam, param));
                    }
                    else if (n == '\'' && i + 3 < rtf.Length)
                    {
                        // In this stub a \'hh escape is decoded straight into the surrounding text
                        // node. NRtfTree instead keeps it as a Control node whose key is ' and
                        // whose parameter is the hex value.
                        text.Append(Encoding.GetEncoding(1252).GetString(new[] { System.Convert.ToByte(rtf.Substring(i + 2, 2), 16) }));
                        i += 4;
                    }
                    else if (n == '\\' || n == '{' || n == '}')
                    {
                        text.Append(n);
                        i += 2;
                    }
                    else
                    {
                        FlushText();
                        current.ChildNodes.Add(new RtfTreeNode(RtfNodeType.Control, n.ToString(), false, 0));
                        i += 2;
                    }
                }
                else if (c == '\r' || c == '\n')
                {
                    i++;
                }
                else
                {
                    text.Append(c);
                    i++;
                }
            }
            FlushText();
            return 0;
        }

        /// <summary>Writes the tree as an RTF file.</summary>
        public void SaveRtf(string path)
        {
            File.WriteAllText(path, RootNode.Rtf, Encoding.ASCII);
        }
    }

    public class RtfNodeCollection : IEnumerable
    {
        private readonly List<RtfTreeNode> items = new List<RtfTreeNode>();
        private readonly RtfTreeNode owner;

        internal RtfNodeCollection(RtfTreeNode owner) { this.owner = owner; }

        public int Count => items.Count;

        public RtfTreeNode this[int index] => items[index];

        public void Add(RtfTreeNode node) { Insert(items.Count, node); }

        /// <summary>Puts the node at the index. A node taken from another tree is not removed
        /// there, so the same template group can be inserted again.</summary>
        public void Insert(int index, RtfTreeNode node)
        {
            if (owner != null) node.ParentNode = owner;
            items.Insert(System.Math.Min(index, items.Count), node);
        }

        internal void Remove(RtfTreeNode node) { items.Remove(node); }

        internal int IndexOf(RtfTreeNode node) => items.IndexOf(node);

        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public class RtfTreeNode
    {
        public RtfTreeNode(RtfNodeType type, string key, bool hasParameter, int parameter)
        {
            NodeType = type;
            NodeKey = key;
            HasParameter = hasParameter;
            Parameter = parameter;
            ChildNodes = new RtfNodeCollection(this);
        }

        public RtfNodeType NodeType { get; }
        public string NodeKey { get; }
        public bool HasParameter { get; }
        public int Parameter { get; }
        public RtfTreeNode ParentNode { get; internal set; }
        public RtfNodeCollection ChildNodes { get; }

        /// <summary>Position among the parent's children, -1 without a parent.</summary>
        public int Index => ParentNode == null ? -1 : ParentNode.ChildNodes.IndexOf(this);

        public RtfTreeNode NextNode
        {
            get
            {
                if (ParentNode == null) return null;
                int i = Index + 1;
                return i < ParentNode.ChildNodes.Count ? ParentNode.ChildNodes[i] : null;
            }
        }

        /// <summary>The text of a text node, or all the text inside a group.</summary>
        public string Text
        {
            get
            {
                if (NodeType == RtfNodeType.Text) return NodeKey;
                var sb = new StringBuilder();
                foreach (RtfTreeNode child in ChildNodes) sb.Append(child.Text);
                return sb.ToString();
            }
        }

        /// <summary>Every node below this one whose key (keyword, symbol or text) is the given one.</summary>
        public RtfNodeCollection SelectNodes(string keyword)
        {
            var found = new RtfNodeCollection(null);
            Collect(n => n.NodeType != RtfNodeType.Group && n.NodeKey == keyword, found);
            return found;
        }

        /// <summary>Every node below this one of the given type.</summary>
        public RtfNodeCollection SelectNodes(RtfNodeType type)
        {
            var found = new RtfNodeCollection(null);
            Collect(n => n.NodeType == type, found);
            return found;
        }

        private void Collect(System.Predicate<RtfTreeNode> match, RtfNodeCollection found)
        {
            foreach (RtfTreeNode child in ChildNodes)
            {
                if (match(child)) found.Add(child);
                child.Collect(match, found);
            }
        }

        /// <summary>The first node after this one, among its siblings, of the given type.</summary>
        public RtfTreeNode SelectSibling(RtfNodeType type)
        {
            for (RtfTreeNode n = NextNode; n != null; n = n.NextNode)
                if (n.NodeType == type) return n;
            return null;
        }

        public void InsertChild(int index, RtfTreeNode node) { ChildNodes.Insert(index, node); }

        public void RemoveChild(RtfTreeNode node)
        {
            ChildNodes.Remove(node);
            node.ParentNode = null;
        }

        /// <summary>A deep copy of this node, with no parent.</summary>
        public RtfTreeNode CloneNode()
        {
            var copy = new RtfTreeNode(NodeType, NodeKey, HasParameter, Parameter);
            foreach (RtfTreeNode child in ChildNodes) copy.ChildNodes.Add(child.CloneNode());
            return copy;
        }

        internal string Rtf
        {
            get
            {
                var sb = new StringBuilder();
                Write(sb);
                return sb.ToString();
            }
        }

        private void Write(StringBuilder sb)
        {
            switch (NodeType)
            {
                case RtfNodeType.Keyword:
                    sb.Append('\\').Append(NodeKey);
                    if (HasParameter) sb.Append(Parameter);
                    sb.Append(' ');
                    break;
                case RtfNodeType.Control:
                    sb.Append('\\').Append(NodeKey);
                    break;
                case RtfNodeType.Text:
                    foreach (char c in NodeKey)
                    {
                        if (c == '\\' || c == '{' || c == '}') sb.Append('\\').Append(c);
                        else if (c > 127) sb.Append("\\u").Append((int)(short)c).Append('?');
                        else sb.Append(c);
                    }
                    break;
                case RtfNodeType.Group:
                    sb.Append('{');
                    foreach (RtfTreeNode child in ChildNodes) child.Write(sb);
                    sb.Append('}');
                    break;
                default:
                    foreach (RtfTreeNode child in ChildNodes) child.Write(sb);
                    break;
            }
        }
    }
}
