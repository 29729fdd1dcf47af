/*
 * Keeps a tree of settings nodes and typed keys mirrored onto a Windows registry key, along with a
 * translation layer for UI text that is also stored in the registry. The constructor opens the
 * root key and registers the built-in value types in the static ValueTypes table. In translator
 * mode it also builds a Languages subtree and loads the current language's font and text nodes
 * through UpdateLanguage. AddNode, AddKey, GetNode and GetKey walk backslash-separated paths from
 * Root and create registry subkeys for missing nodes, keeping children and keys sorted by name.
 * Translate and Help cache lookups and seed every language with new texts, while FillTreeView,
 * Save, LoadDefault, ImportRegistry and ExportRegistry act on the whole tree or a subtree.
 */
namespace MelneNex.Parameter
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Globalization;
    using System.IO;
    using System.Text;
    using System.Windows.Forms;
    using Microsoft.Win32;
    using MelneNex.Properties;

    public class Manager
    {
        /// <summary>
        /// The order of these names sets the choices of the Language value type and the subnodes
        /// built under Languages; Arabic and Persian switch RightToLeft on in UpdateLanguage.
        /// </summary>
        public readonly string[] LanguagesName = { "Arabic", "English", "German", "Hindi", "Italian", "Persian", "Russian", "Turkish" };
        public const string DoubleFormat = "0.############";
        /// <summary>
        /// Names of installed font families, filled once in the constructor; UpdateLanguage matches
        /// the stored font name against this array.
        /// </summary>
        private string[] Fonts;
        /// <summary>
        /// Per-language nodes and their Dictionary and Help subnodes, keyed by entries of
        /// LanguagesName; they are created only in translator mode and stay null otherwise.
        /// </summary>
        private Dictionary<string, Node> myLanguages;
        private Dictionary<string, Node> myDictionarys;
        private Dictionary<string, Node> myHelps;
        /// <summary>
        /// Dictionary and Help nodes of the current language, picked by UpdateLanguage; Translate
        /// and Help read and add keys through them.
        /// </summary>
        private Node myDictionary;
        private Node myHelp;
        public Node Root { get; private set; }
        public string RootName { get; private set; }
        public bool Translator { get; private set; }
        public bool RightToLeft { get; private set; }
        public System.Drawing.Font Font { get; private set; }
        public float FontSize { get; private set; }
        public bool FontBold { get; private set; }
        /// <summary>
        /// Fixed culture passed when writing names and values in ExportRegistry.
        /// </summary>
        public static CultureInfo Culture = CultureInfo.GetCultureInfo(1033);
        /// <summary>
        /// Eight tree icons; their positions are the image indexes used by FillTreeView and
        /// TreeViewLoop, e.g. index 4 is New and index 7 is NewH.
        /// </summary>
        ImageList Img = new ImageList();
        /// <summary>
        /// Caches of texts already resolved by Translate and Help for the current language;
        /// UpdateLanguage empties both so a language switch reads fresh values.
        /// </summary>
        private Dictionary<string, string> myDic = new Dictionary<string, string>();
        private Dictionary<string, string> myHlp = new Dictionary<string, string>();
        public Manager(string Name, RegistryKey BaseRegistry, bool Translator)
        {
            // A null Name uses BaseRegistry itself as the root key and its last path segment as
            // RootName, e.g. a key named HKEY_CURRENT_USER\Software\App gives "App"; otherwise a
            // subkey named Name is created or opened under it.
            if (Name == null)
            {
                RootName = Path.GetFileName(BaseRegistry.Name);
                Root = new Node(RootName, null, NodeType.Everyone, BaseRegistry);
                RootRegistry = BaseRegistry;
            }
            else
            {
                RootName = Name;
                BaseRegistry = BaseRegistry.CreateSubKey(Name);
                Root = new Node(Name, null, NodeType.Everyone, BaseRegistry);
                RootRegistry = BaseRegistry;
            }
            // The order of these adds fixes the image indexes 0 to 7.
            Img.ColorDepth = ColorDepth.Depth32Bit;
            Img.ImageSize = new Size(16, 16);
            Img.Images.Add(Resources.Folder);
            Img.Images.Add(Resources.FolderR);
            Img.Images.Add(Resources.Folder);
            Img.Images.Add(Resources.FolderH);
            Img.Images.Add(Resources.New);
            Img.Images.Add(Resources.NewR);
            Img.Images.Add(Resources.New);
            Img.Images.Add(Resources.NewH);
            // Value types go into the static ValueTypes table shared by every Manager; registering
            // a name again updates that entry instead of adding a second one.
            AddValueType("String", BaseType.String, null, "String type");
            // The List string is split on '|' into the choice array, e.g. "True|False" gives two
            // choices.
            AddValueType("Bool", BaseType.Bool, null, null, "True|False", true, "Bolean type");
            AddValueType("Int", BaseType.Int, -1000000000, 1000000000, null, false, "Integer type");
            AddValueType("Percent", BaseType.Int, 0, 100, null, false, "Percent type");
            AddValueType("Float", BaseType.Double, -1000000000, 1000000000, null, false, "Single precision type");
            AddValueType("Single", BaseType.Double, -1000000000, 1000000000, null, false, "Single precision type");
            AddValueType("Double", BaseType.Double, -1000000000, 1000000000, null, false, "Double precision type");
            AddValueType("Language", BaseType.String, null, null, string.Join("|", LanguagesName), true, "Select Language");
            List<string> Temp = new List<string>();
            foreach (FontFamily Family in FontFamily.Families)
                Temp.Add(Family.Name);
            Fonts = Temp.ToArray();
            AddValueType("FontName", BaseType.String, null, null, string.Join("|", Fonts), true, "Font Name");
            // Font sizes are limited to 6 through 48, with a list of common sizes as choices.
            AddValueType("FontSize", BaseType.Double, 6, 48, "6|8|9|10|11|12|14|16|18|20|22|24|28|36|48", false, "Font Size");
            this.Translator = Translator;
            // Translator mode builds Languages\<name> with Dictionary and Help subnodes and font
            // keys for each language, then loads the chosen one.
            if (Translator)
            {
                myLanguages = new Dictionary<string, Node>();
                myDictionarys = new Dictionary<string, Node>();
                myHelps = new Dictionary<string, Node>();
                // A null path puts Languages directly under Root, with type Everyone.
                Node Languages = AddNode(null, "Languages", NodeType.Everyone);
                for (int i = 0; i < LanguagesName.Length; i++)
                {
                    string Name_ = LanguagesName[i];
                    Node Language = Languages.AddNode(Name_);
                    myLanguages.Add(Name_, Language);
                    myDictionarys.Add(Name_, Language.AddNode("Dictionary"));
                    myHelps.Add(Name_, Language.AddNode("Help"));
                    // These defaults are replaced when UpdateLanguage registers the same keys
                    // again with Arial and 11, because AddKey on an existing key overwrites its
                    // Default.
                    Language.AddKey("Font Name", "FontName", "Tahoma", false, false);
                    Language.AddKey("Font Size", "FontSize", 9, false, false);
                    Language.AddKey("Font Bold", "Bool", false, false, false);
                    // Dictionary already exists from the line above, so this call finds that node
                    // and sets its NodeType to Inherit instead of adding another.
                    Language.AddNode("Dictionary");
                }
                // Must run after the per-language dictionaries are filled, since UpdateLanguage
                // indexes them by the stored language name.
                UpdateLanguage();
            }
        }
        /// <summary>
        /// Reloads the current language: it clears the caches, reads Languages\Language (default
        /// English), picks that language's nodes and builds Font. A stored name missing from
        /// LanguagesName makes the dictionary lookups throw KeyNotFoundException.
        /// </summary>
        private void UpdateLanguage()
        {
            myDic.Clear();
            myHlp.Clear();
            // AddKey registers the key if needed and returns it; its string form is the language
            // name.
            string LanguageName = AddKey("Languages", "Language", "Language", "English", false, true).ToString();
            RightToLeft = LanguageName == "Persian" || LanguageName == "Arabic";
            myDictionary = myDictionarys[LanguageName];
            myHelp = myHelps[LanguageName];
            Node Language = myLanguages[LanguageName];
            FontSize = Language.AddKey("Font Size", "FontSize", 11, false, false).ToFloat();
            FontBold = Language.AddKey("Font Bold", "Bool", false, false, false).ToBool();
            string FontName = Language.AddKey("Font Name", "FontName", "Arial", false, false).ToString();
            // The font name is matched case-insensitively against the installed families, and the
            // installed spelling is used; with no match Arial is used. For example, a stored
            // "tahoma" becomes "Tahoma" when that family is installed.
            string TFont = "Arial";
            foreach (string Fnt in Fonts)
                if (Fnt.Equals(FontName, StringComparison.OrdinalIgnoreCase))
                {
                    TFont = Fnt;
                    break;
                }
            FontFamily Family = new FontFamily(TFont);
            // Bold is used when requested and the family has it; otherwise Regular is used if
            // available, else Bold, so a bold-only family still gets a style it offers.
            Font = new Font(TFont, FontSize, FontBold
                && Family.IsStyleAvailable(FontStyle.Bold) ? FontStyle.Bold : Family.IsStyleAvailable(FontStyle.Regular) ? FontStyle.Regular : FontStyle.Bold);
        }
        /// <summary>
        /// Mirrors Translate but over the Help nodes and the myHlp cache, with the same handling of
        /// null, empty, '!'-prefixed and non-translator input.
        /// </summary>
        public string Help(string Text)
        {
            if (Text == null)
                return Text;
            if (Text.Length == 0)
                return Text;
            if (Text.StartsWith("!"))
                return Text.Substring(1);
            if (!Translator)
                return Text;
            string Trn = null;
            if (myHlp.TryGetValue(Text, out Trn))
                return Trn;
            foreach (KeyValuePair<string, Node> Temp in myHelps)
                if (Temp.Value != myHelp)
                    Temp.Value.AddKey(Text, "String", Text, true, false);
            Trn = myHelp.AddKey(Text, "String", Text, true, false).ToString();
            // Cached after the first lookup, so later calls for the same text skip the node search
            // until UpdateLanguage clears the cache.
            myHlp.Add(Text, Trn);
            return Trn;
        }
        /// <summary>
        /// Looks up Text in the current language's Dictionary. A new text is added as a String key,
        /// with the text itself as default, to every other language's Dictionary and then to the
        /// current one; the current key's string form is returned and cached. Example: "!OK"
        /// returns "OK" with no lookup, and outside translator mode every text passes through
        /// unchanged.
        /// </summary>
        public string Translate(string Text)
        {
            if (Text == null)
                return Text;
            if (Text.Length == 0)
                return Text;
            if (Text.StartsWith("!"))
                return Text.Substring(1);
            if (!Translator)
                return Text;
            string Trn = null;
            if (myDic.TryGetValue(Text, out Trn))
                return Trn;
            foreach (KeyValuePair<string, Node> Temp in myDictionarys)
                if (Temp.Value != myDictionary)
                    Temp.Value.AddKey(Text, "String", Text, true, false);
            Trn = myDictionary.AddKey(Text, "String", Text, true, false).ToString();
            myDic.Add(Text, Trn);
            return Trn;
        }
        /// <summary>
        /// Translates the form caption and, through TranslateFormLoop, each control below it.
        /// </summary>
        public void Translate(System.Windows.Forms.Form Form)
        {
            Form.Text = Translate(Form.Text);
            foreach (System.Windows.Forms.Control Control in Form.Controls)
            TranslateFormLoop(Control);
        }
        /// <summary>
        /// Same as the Form overload for one control and its descendants.
        /// </summary>
        public void Translate(System.Windows.Forms.Control Control)
        {
            Control.Text = Translate(Control.Text);
            foreach (System.Windows.Forms.Control Control_ in Control.Controls)
            TranslateFormLoop(Control_);
        }
        /// <summary>
        /// Works depth-first, translating children before the control itself. Controls whose exact
        /// type is TextBox, PictureBox or ComboBox keep their text; the GetType comparison does not
        /// match subclasses of those types.
        /// </summary>
        private void TranslateFormLoop(Control Control)
        {
            foreach (System.Windows.Forms.Control Control_ in Control.Controls)
            TranslateFormLoop(Control_);
            if (Control.GetType() == typeof(TextBox))
                return;
            if (Control.GetType() == typeof(PictureBox))
                return;
            if (Control.GetType() == typeof(ComboBox))
                return;
            Control.Text = Translate(Control.Text);
        }
        /// <summary>
        /// Only top-level items whose exact type is ToolStripMenuItem are translated; other item
        /// types and everything below them are left alone.
        /// </summary>
        public void Translate(System.Windows.Forms.MenuStrip MenuBar)
        {
            foreach (object O in MenuBar.Items)
            if (O.GetType() == typeof(ToolStripMenuItem))
                TranslateLoop((ToolStripMenuItem)O);
        }
        private void TranslateLoop(ToolStripMenuItem Item)
        {
            // Ampersands are removed before lookup, so "&File" is looked up and stored as "File"
            // and the mnemonic is not put back.
            Item.Text = Translate(Item.Text.Replace("&", ""));
            foreach (object O in Item.DropDownItems)
            if (O.GetType() == typeof(ToolStripMenuItem))
                TranslateLoop((ToolStripMenuItem)O);
        }
        /// <summary>
        /// Only items whose exact type is ToolStripButton are handled; both Text and ToolTipText go
        /// through Translate.
        /// </summary>
        public void Translate(System.Windows.Forms.ToolStrip ToolBar)
        {
            foreach (object O in ToolBar.Items)
            if (O.GetType() == typeof(ToolStripButton))
            {
                ToolStripButton Button = (ToolStripButton)O;
                Button.Text = Translate(Button.Text);
                Button.ToolTipText = Translate(Button.ToolTipText);
            }
        }
        public RegistryKey RootRegistry { get; private set; }
        /// <summary>
        /// This overload always passes Inherit, so an existing node of that name is reset to
        /// Inherit.
        /// </summary>
        public Node AddNode(string Path, string Name)
        {
            return AddNode(Path, Name, NodeType.Inherit);
        }
        /// <summary>
        /// Walks Path segment by segment from Root, creating any missing node and its registry
        /// subkey with the given NodeType, then finds or creates Name under the last node. An
        /// existing target node keeps its keys and children but takes the new NodeType. A null or
        /// empty Path adds Name directly under Root.
        /// </summary>
        public Node AddNode(string Path, string Name, NodeType NodeType = NodeType.Inherit)
        {
            // S tracks the registry key of the current node so that new subkeys are created under
            // it.
            RegistryKey S = RootRegistry;
            Node Last = null;
            Node N = Root;
            if (Path != null)
                if (Path.Length > 0)
                    foreach (string Key in Path.Split('\\'))
                    {
                        Last = FindNode(Key, N.Nodes);
                        if (Last != null)
                        {
                            S = Last.Registry;
                            N = Last;
                        }
                        else
                        {
                            S = S.CreateSubKey(Key);
                            Last = new Node(Key, N, NodeType, S);
                            N.Nodes.Insert(GetNIndex(N.Nodes, Key), Last);
                            N = Last;
                        }
                    }
            Last = FindNode(Name, N.Nodes);
            if (Last != null)
                Last.NodeType = NodeType;
            else
            {
                S = S.CreateSubKey(Name);
                Last = new Node(Name, N, NodeType, S);
                N.Nodes.Insert(GetNIndex(N.Nodes, Name), Last);
            }
            return Last;
        }
        /// <summary>
        /// Linear search using ordinal, case-sensitive string equality; returns null when no child
        /// matches.
        /// </summary>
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
        public ValueType AddValueType(string Name, BaseType BaseType, string List, bool ReadOnly, string Description)
        {
            return AddValueType(Name, BaseType, null, null, List, ReadOnly, Description);
        }
        public ValueType AddValueType(string Name, BaseType BaseType, string List, string Description)
        {
            return AddValueType(Name, BaseType, null, null, List, false, Description);
        }
        public ValueType AddValueType(string Name, BaseType BaseType, object Min, object Max, string Description)
        {
            return AddValueType(Name, BaseType, Min, Max, null, false, Description);
        }
        /// <summary>
        /// Registers a new value type or updates an existing one in the shared static table. For a
        /// new type the description is built from Min, Max and Description, e.g. Min 0, Max 100 and
        /// "Percent type" give the lines "Min : 0", "Max : 100" and "Percent type", each preceded
        /// by a newline.
        /// </summary>
        public ValueType AddValueType(string Name, BaseType BaseType, object Min, object Max, string List, bool ReadOnly, string Description)
        {
            // For an existing name, BaseType, Min, Max, List and ReadOnly are overwritten on the
            // stored entry.
            if (ValueTypes.ContainsKey(Name))
            {
                ValueType Type = ValueTypes[Name];
                string TDescription = "";
                if (Min != null)
                    TDescription += "\nMin : " + Min.ToString();
                if (Max != null)
                    TDescription += "\nMax : " + Max.ToString();
                if (Description != null)
                    TDescription += "\n" + Description.ToString();
                Type.BaseType = BaseType;
                Type.Min = Min;
                Type.Max = Max;
                Type.List = List == null ? null : List.Split('|');
                Type.ReadOnly = ReadOnly;
                return Type;
            }
            else
            {
                ValueType Type = null;
                string TDescription = "";
                if (Min != null)
                    TDescription += "\nMin : " + Min.ToString();
                if (Max != null)
                    TDescription += "\nMax : " + Max.ToString();
                if (Description != null)
                    TDescription += "\n" + Description.ToString();
                Type = new ValueType(Name, BaseType, Min, Max, List, ReadOnly, TDescription);
                ValueTypes.Add(Name, Type);
                return Type;
            }
        }
        /// <summary>
        /// Static, so every Manager instance and Node.AddKey share one set of value types.
        /// </summary>
        public static Dictionary<string, ValueType> ValueTypes = new Dictionary<string, ValueType>();
        public Key AddKey(string Path, string Name, string ValueTypeName, object Default)
        {
            return AddKey(Path, Name, ValueTypeName, Default, false, false);
        }
        /// <summary>
        /// Shows a message box and returns null when ValueTypeName is not registered. Missing path
        /// nodes are created, and the key is inserted into its node's sorted Keys list together
        /// with that node's registry key. Re-adding an existing key overwrites its type, default,
        /// nullable and bold flags.
        /// </summary>
        public Key AddKey(string Path, string Name, string ValueTypeName, object Default, bool Nullable, bool Bold)
        {
            ValueType Type = null;
            if (!ValueTypes.TryGetValue(ValueTypeName, out Type))
            {
                MessageBox.Show("In Path : " + Path + "\nName : " + Name + "\n" + ValueTypeName + " type not found.");
                return null;
            }
            RegistryKey S = RootRegistry;
            Node Last = null;
            Node N = Root;
            if (Path != null)
                if (Path.Length > 0)
                    foreach (string Key in Path.Split('\\'))
                    {
                        if ((Last = FindNode(Key, N.Nodes)) == null)
                        {
                            S = S.CreateSubKey(Key);
                            // New intermediate nodes take N.NodeType, which is the parent's
                            // resolved type, rather than Inherit.
                            Last = new Node(Key, N, N.NodeType, S);
                            N.Nodes.Insert(GetNIndex(N.Nodes, Key), Last);
                            N = Last;
                        }
                        else
                        {
                            S = Last.Registry;
                            N = Last;
                        }
                    }
            Key K = null;
            if ((K = FindKey(Name, N.Keys)) != null)
            {
                K.ValueType = Type;
                K.Default = Default;
                K.Nullable = Nullable;
                K.Bold = Bold;
            }
            else
            {
                K = new Key(Name, N, Type, Default, Nullable, S, Bold);
                N.Keys.Insert(GetKIndex(N.Keys, Name), K);
            }
            return K;
        }
        /// <summary>
        /// Returns the index before the first key whose name sorts after Name under
        /// culture-sensitive CompareTo, or the end of the list. For example, keys A and C with Name
        /// B give 1, and an equal name goes after its twin.
        /// </summary>
        private int GetKIndex(List<Key> Keys, string Name)
        {
            for (int i = 0; i < Keys.Count; i++)
            if (Keys[i].Name.CompareTo(Name) > 0)
                return i;
            return Keys.Count;
        }
        /// <summary>
        /// Applies the same placement rule to nodes.
        /// </summary>
        private int GetNIndex(List<Node> Nodes, string Name)
        {
            for (int i = 0; i < Nodes.Count; i++)
            if (Nodes[i].Name.CompareTo(Name) > 0)
                return i;
            return Nodes.Count;
        }
        /// <summary>
        /// Flushes every key whose Changed flag is set, recursing through all nodes from Root;
        /// unchanged keys are skipped.
        /// </summary>
        public void Save()
        {
            Save(Root);
        }
        private void Save(Node NN)
        {
            foreach (Key K in NN.Keys)
            if (K.Changed)
                K.Flush();
            foreach (Node N in NN.Nodes)
            Save(N);
        }
        /// <summary>
        /// Shows the children of the node at Path (null means Root). A segment that is not found
        /// leaves N null, and the next step then throws. Direct keys of that node are listed only
        /// for AccessLevel values above Admin, in gray with image 7.
        /// </summary>
        public void FillTreeView(string Path, TreeView TreeView, AccessLevel AccessLevel)
        {
            TreeView.SuspendLayout();
            TreeView.ImageList = Img;
            // Stored before the tree is built because TreeViewLoop reads this property when it
            // decides nested visibility.
            this.AccessLevel = AccessLevel;
            TreeView.Nodes.Clear();
            Node N = Root;
            if (Path != null)
                foreach (string Key in Path.Split('\\'))
                N = FindNode(Key, N.Nodes);
            if (AccessLevel > AccessLevel.Admin)
                foreach (Key K in N.Keys)
                {
                    int I = 7;
                    TreeNode TN = new TreeNode(K.GetTreeNodeText(), I, I);
                    TN.ForeColor = System.Drawing.SystemColors.GrayText;
                    TN.Tag = K;
                    K.TreeNode = TN;
                    TreeView.Nodes.Add(TN);
                }
            foreach (Node NS in N.Nodes)
            {
                NodeType NT = NS.NodeType;
                // Visibility compares the enums numerically: a node shows when the caller's level
                // is at least its NodeType value. Readonly nodes also show above the caller's
                // level, but in gray and with an image index equal to the NodeType value.
                bool Visible = (int)AccessLevel >= (int)NT;
                bool Readonly = NT == NodeType.Readonly;
                if (Visible || Readonly)
                {
                    bool GrayText = Readonly && !Visible;
                    int I = GrayText ? (int)NT : 0;
                    TreeNode TN = new TreeNode(NS.Name, I, I);
                    if (GrayText)
                        TN.ForeColor = System.Drawing.SystemColors.GrayText;
                    TN.Tag = NS;
                    NS.TreeNode = TN;
                    TreeView.Nodes.Add(TN);
                    TreeViewLoop(NS, TN.Nodes);
                }
            }
            TreeView.ResumeLayout();
        }
        private void TreeViewLoop(Node NS, TreeNodeCollection NC)
        {
            foreach (Key K in NS.Keys)
            {
                NodeType NT = NS.NodeType;
                // Both branches give image 4, so keys use the New icon; only the text color
                // differs for Readonly nodes.
                int I = (int)NT == 0 ? (int)NT + 4 : 4;
                TreeNode TN = new TreeNode(K.GetTreeNodeText(), I, I);
                if (NT == NodeType.Readonly)
                    TN.ForeColor = System.Drawing.SystemColors.GrayText;
                TN.Tag = K;
                K.TreeNode = TN;
                NC.Add(TN);
                K.SetTreeNodeParentText();
            }
            // Applies the same visibility and gray rules as FillTreeView, recursively, for nested
            // nodes.
            foreach (Node NS_ in NS.Nodes)
            {
                NodeType NT = NS_.NodeType;
                bool Visible = (int)AccessLevel >= (int)NT;
                bool Readonly = NT == NodeType.Readonly;
                if (Visible || Readonly)
                {
                    bool GrayText = Readonly && !Visible;
                    int I = GrayText ? (int)NT : 0;
                    TreeNode TN = new TreeNode(NS_.Name, I, I);
                    if (GrayText)
                        TN.ForeColor = System.Drawing.SystemColors.GrayText;
                    TN.Tag = NS_;
                    NS_.TreeNode = TN;
                    NC.Add(TN);
                    TreeViewLoop(NS_, TN.Nodes);
                }
            }
        }
        public AccessLevel AccessLevel { get; private set; }
        /// <summary>
        /// Walks Path from Root, and a null Path looks in Root. With Generate set, the first
        /// missing segment makes AddNode create the whole path with Inherit type and the walk
        /// stops. The key itself is never created, so a missing key still gives a message box and
        /// null.
        /// </summary>
        public Key GetKey(string Path, string Name, bool Generate = false)
        {
            Node N = Root;
            if (Path != null)
            {
                string[] Paths = Path.Split('\\');
                for (int i = 0; i < Paths.Length; i++)
                {
                    string P = Paths[i];
                    Node NN = FindNode(P, N.Nodes);
                    if (NN == null)
                    {
                        if (Generate)
                        {
                            // The path minus its last segment becomes the parent path, e.g.
                            // "A\B\C" gives parent "A\B" and name "C".
                            N = AddNode(Paths.Length > 1 ? string.Join("\\", Paths, 0, Paths.Length - 1) : null, Paths[Paths.Length - 1]);
                            break;
                        }
                        else
                        {
                            MessageBox.Show("In Path " + Path + "\nKey " + Name + " not found.");
                            return null;
                        }
                    }
                    else
                        N = NN;
                }
            }
            Key K = FindKey(Name, N.Keys);
            if (K == null)
            {
                MessageBox.Show("In Path " + Path + "\nKey " + Name + " not found.");
                return null;
            }
            else
                return K;
        }
        /// <summary>
        /// Returns Root for a null Path. When a segment is missing and Generate is set, AddNode
        /// creates the whole path and that node is returned; otherwise a message box is shown and
        /// null is returned.
        /// </summary>
        public Node GetNode(string Path, bool Generate = false)
        {
            Node N = Root;
            if (Path != null)
            {
                string[] Paths = Path.Split('\\');
                for (int i = 0; i < Paths.Length; i++)
                {
                    string P = Paths[i];
                    Node NN = FindNode(P, N.Nodes);
                    if (NN == null)
                    {
                        if (Generate)
                        {
                            NN = AddNode(Paths.Length > 1 ? string.Join("\\", Paths, 0, Paths.Length - 1) : null, Paths[Paths.Length - 1]);
                            return NN;
                        }
                        else
                        {
                            MessageBox.Show("Path " + Path + " not found.");
                            return null;
                        }
                    }
                    else
                        N = NN;
                }
            }
            return N;
        }
        /// <summary>
        /// Removes only a key: the segments before the last locate a node, and the first key there
        /// named after the last segment is dropped from Keys, while a child node with that name is
        /// kept. No registry deletion happens in this method. A null Path replaces Root with an
        /// empty node on the same registry key, discarding the whole in-memory tree.
        /// </summary>
        public void RemoveNode(string Path)
        {
            if (Path != null)
            {
                Node N = Root;
                string[] Paths = Path.Split('\\');
                for (int i = 0; i < Paths.Length - 1; i++)
                {
                    string P = Paths[i];
                    Node NN = FindNode(P, N.Nodes);
                    if (NN == null)
                    {
                        MessageBox.Show("Path " + Path + " not found.");
                        return;
                    }
                    else
                        N = NN;
                }
                string LP = Paths[Paths.Length - 1];
                for (int i = 0; i < N.Keys.Count; i++)
                if (N.Keys[i].Name == LP)
                {
                    N.Keys.RemoveAt(i);
                    return;
                }
            }
            else
            {
                Root = new Node(RootName, null, NodeType.Everyone, RootRegistry);
            }
        }
        /// <summary>
        /// Accepts a key whose name contains the root key's name, compared case-insensitively, and
        /// takes the text after the root name and its backslash as the path. For example, root
        /// ...\App with import ...\App\A\B gives "A\B"; any key B under A is then removed and the
        /// subtree is read back from the registry.
        /// </summary>
        public void ImportRegistry(RegistryKey Registry)
        {
            if (!Registry.Name.ToLower().Contains(RootRegistry.Name.ToLower()))
            {
                MessageBox.Show("Can not import registry\nRoot : " + RootRegistry.Name + "\nImport : " + Registry.Name);
                return;
            }
            string Path = Registry.Name.Substring(RootRegistry.Name.Length + 1);
            RemoveNode(Path);
            ImportRegistryLoop(Registry);
        }
        /// <summary>
        /// Each registry value becomes a nullable String key whose default is the value's name.
        /// Each subkey becomes a node added through AddNode and is then read recursively through
        /// that node's own registry key.
        /// </summary>
        private void ImportRegistryLoop(RegistryKey Registry)
        {
            string Path = Registry.Name.Substring(RootRegistry.Name.Length + 1);
            string[] VName = Registry.GetValueNames();
            foreach (string Name in VName)
            AddKey(Path, Name, "String", Name, true, false);
            string[] SName = Registry.GetSubKeyNames();
            foreach (string Name in SName)
            {
                Node NN = AddNode(Path, Name);
                ImportRegistryLoop(NN.Registry);
            }
        }
        public void LoadDefault()
        {
            LoadDefault(Root);
        }
        /// <summary>
        /// Sets every key's Value to its Default across this subtree.
        /// </summary>
        private void LoadDefault(Node NN)
        {
            foreach (Key K in NN.Keys)
            K.Value = K.Default;
            foreach (Node N in NN.Nodes)
            LoadDefault(N);
        }
        /// <summary>
        /// Produces regedit text. The header line is needed for .reg import. SaveRootKeys also
        /// writes the start node's own keys; subnodes are always written. Quotes and backslashes
        /// inside names and values are escaped.
        /// </summary>
        public string ExportRegistry(string Path, bool SaveRootKeys)
        {
            StringBuilder Writer = new StringBuilder();
            Writer.AppendLine("Windows Registry Editor Version 5.00");
            // A null Path exports from Root; a path that is not found shows a message box and
            // leaves N null.
            Node N = GetNode(Path, false);
            if (SaveRootKeys)
            {
                Writer.AppendLine();
                // Section headers use each node's full registry name, and every value is written
                // as a quoted string from Key.ToString, whatever its value type.
                Writer.AppendLine("[" + N.Registry.Name + "]");
                foreach (Key K in N.Keys)
                Writer.AppendLine("\"" + RegEscape(K.Name.ToString(Culture)) + "\"=\"" + RegEscape(K.ToString().ToString(Culture)) + "\"");
            }
            foreach (Node NN in N.Nodes)
            ExportRegistryLoop(NN, Writer);
            return Writer.ToString();
        }
        private void ExportRegistryLoop(Node NN, StringBuilder Writer)
        {
            Writer.AppendLine();
            Writer.AppendLine("[" + NN.Registry.Name + "]");
            foreach (Key K in NN.Keys)
            Writer.AppendLine("\"" + RegEscape(K.Name.ToString(Culture)) + "\"=\"" + RegEscape(K.ToString().ToString(Culture)) + "\"");
            foreach (Node N in NN.Nodes)
            ExportRegistryLoop(N, Writer);
        }
        /// <summary>
        /// Backslashes are doubled before quotes are escaped, so the added escape backslashes are
        /// not doubled again; e.g. C:\a"b becomes C:\\a\"b.
        /// </summary>
        private static string RegEscape(string Text)
        {
            return Text.Replace("\\", "\\\\").Replace("\"", "\\\"");
        }
    }
}
