/*
 * One element of the settings tree: a named node tied to a registry key, holding child nodes and
 * keys kept sorted by name, with an access type that can defer to its parent. Manager builds and
 * walks these trees, and Node offers local add and lookup helpers that work relative to this node
 * and its Registry.
 */
namespace MelneNex.Parameter
{
    using System;
    using System.Collections.Generic;
    using Microsoft.Win32;

    public class Node
    {
        public Node Parent { get; private set; }
        public RegistryKey Registry { get; private set; }
        /// <summary>
        /// Inherit resolves up the Parent chain to the first explicit type; a root set to Inherit
        /// returns Inherit itself.
        /// </summary>
        public NodeType NodeType
        {
            get
            {
                if (myNodeType == NodeType.Inherit)
                    if (Parent != null)
                        return Parent.NodeType;
                return myNodeType;
            }
            set { myNodeType = value; }
        }
        public string Name { get; private set; }
        /// <summary>
        /// True when any key in this node or any descendant reports Changed; each read scans the
        /// whole subtree.
        /// </summary>
        public bool Changed { get { return GetChanged(this); } }
        private bool GetChanged(Node NN)
        {
            foreach (Key K in NN.Keys)
            if (K.Changed)
                return true;
            foreach (Node N in NN.Nodes)
            if (GetChanged(N))
                return true;
            return false;
        }
        public System.Windows.Forms.TreeNode TreeNode { get; internal set; }
        public List<Node> Nodes = new List<Node>();
        public List<Key> Keys = new List<Key>();
        private NodeType myNodeType = NodeType.Inherit;
        public Node(string Name, Node Parent, NodeType NodeType, RegistryKey Registry)
        {
            this.Name = Name;
            this.myNodeType = NodeType;
            this.Registry = Registry;
            this.Parent = Parent;
        }
        /// <summary>
        /// Needs TreeNode, which is set only when the tree view shows this node; an empty Bold
        /// leaves just the name, otherwise the result is Name followed by Bold in parentheses.
        /// </summary>
        public void BoldTreeView(string Bold)
        {
            TreeNode.Text = Bold.Length == 0 ? Name : Name + " (" + Bold + ")";
        }
        /// <summary>
        /// An existing child is returned with its NodeType replaced, so calling with the default
        /// resets it to Inherit; a new child gets a subkey of this node's registry key and is
        /// inserted in name order.
        /// </summary>
        public Node AddNode(string Name, NodeType NodeType = NodeType.Inherit)
        {
            Node N = FindNode(Name, Nodes);
            if (N != null)
                N.NodeType = NodeType;
            else
            {
                N = new Node(Name, this, NodeType, Registry.CreateSubKey(Name));
                Nodes.Insert(GetNIndex(Nodes, Name), N);
            }
            return N;
        }
        private int GetNIndex(List<Node> Nodes, string Name)
        {
            for (int i = 0; i < Nodes.Count; i++)
            if (Nodes[i].Name.CompareTo(Name) > 0)
                return i;
            return Nodes.Count;
        }
        /// <summary>
        /// Expects the key to exist: for a missing name FindKey returns null and the assignment
        /// throws NullReferenceException.
        /// </summary>
        public Key SetKey(string Name, object Value)
        {
            Key K = FindKey(Name, Keys);
            K.Value = Value;
            return K;
        }
        /// <summary>
        /// Follows the same rules as Manager.AddKey without a path walk, and the key uses this
        /// node's registry key.
        /// </summary>
        public Key AddKey(string Name, string ValueTypeName, object Default, bool Nullable, bool Bold)
        {
            ValueType Type = null;
            if (!Manager.ValueTypes.TryGetValue(ValueTypeName, out Type))
            {
                System.Windows.Forms.MessageBox.Show("In Path : " + this.Name + "\nName : " + Name + "\n" + ValueTypeName + " type not found.");
                return null;
            }
            Key K = FindKey(Name, Keys);
            if (K != null)
            {
                K.ValueType = Type;
                K.Default = Default;
                K.Nullable = Nullable;
                K.Bold = Bold;
            }
            else
            {
                K = new Key(Name, this, Type, Default, Nullable, Registry, Bold);
                Keys.Insert(GetKIndex(Keys, Name), K);
            }
            return K;
        }
        private int GetKIndex(List<Key> Keys, string Name)
        {
            for (int i = 0; i < Keys.Count; i++)
            if (Keys[i].Name.CompareTo(Name) > 0)
                return i;
            return Keys.Count;
        }
        private Node FindNode(string Name, List<Node> Nodes)
        {
            foreach (Node N in Nodes)
            if (N.Name == Name)
                return N;
            return null;
        }
        private Key FindKey(string Name, List<Key> Keys)
        {
            foreach (Key N in Keys)
            if (N.Name == Name)
                return N;
            return null;
        }
    }
}
