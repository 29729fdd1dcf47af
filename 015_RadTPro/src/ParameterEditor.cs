/*
 * Shows registry keys and values as a tree and lets the user edit one value at a time through a
 * combo box. PartReg builds nested folder nodes with AddNode, and PropertyReg lists the values of
 * a single key. Each node's Name holds the full registry path, which AfterSelect, SetButton_Click
 * and DelRegisterKey all split at the last backslash. AfterSelect looks the value up in
 * Registry.Types and sets the shared ValueType, bounds, Empty flag and stored text (myValue).
 * SetButton_Click then validates against that state and writes the text back, so a node must be
 * selected before a value can be set.
 */
#region Using directives

using System;
using System.Drawing;
using System.Windows.Forms;
using System.Globalization;
using System.Collections.Generic;
using System.Linq;
using Microsoft.Win32;

#endregion

namespace RadTPro{
/// <summary>
/// Provides users a Treeview based mechanism for editing and changing
/// the paremeters in the RadSetting registry.
/// </summary>
public partial class ParameterEditor : UserControl{
public struct ValueStructures{
/// <summary>
/// Returns the Registery Key for this value.
/// </summary>
public RegistryKey Reg;
public string OldValue;
public string NewValue;
public bool Enabled;
}

/// <summary>
/// ValueType picks the validation in SetButton_Click: Interger is parsed and rounded, Float and
/// Double are parsed and range-checked, and the rest are stored as typed. Color also switches the
/// combo box to owner drawing.
/// </summary>
enum ValueTypes{String,Interger,Float,Double,Color,Link}
	/// <summary>
	/// AddKey_Click clears this before showing KeyboardForm, then uses it as the name of the new
	/// subkey once the dialog returns OK.
	/// </summary>
	public  static string KeyboardAdd = "";
	/// <summary>
	/// Prefix of the range error message; it is loaded in ParameterEditor_Load.
	/// </summary>
	string _OutOfRange = "";
	string DescriptionText = "";
	/// <summary>
	/// Holds the lowercased label of the selected node only when it is one of the four folders that
	/// show AddKey; otherwise it is "". AddKey_Click switches on it.
	/// </summary>
	string SelectedFolder = "";
	/// <summary>
	/// Text currently stored for the selected value. Set is enabled only while ValueBox differs
	/// from it, and Esc restores it.
	/// </summary>
	string myValue = "";
	RegistryKey myRegistryKey;
	/// <summary>
	/// When true, ValueBox_TextChanged appends help for the first list entry found inside the typed
	/// text. AfterSelect clears it on every selection.
	/// </summary>
	bool LinkProperty;
	ValueTypes ValueType;
	/// <summary>
	/// Bounds are reset to ±1.0E+13 on each selection and narrowed by the value's type spec.
	/// </summary>
	double myMinValue;
	double myMaxValue;
	/// <summary>
	/// Set when the type spec starts with "!". Blank text then skips numeric checks and is stored
	/// as blank.
	/// </summary>
	bool Empty;
	public ParameterEditor(){
		InitializeComponent();
	}

	public RegistryKey Machine{get; set;}
	/// <summary>
	/// Walks the six entries of Interface.SystemAxis in order and skips those that are disabled or
	/// have a non-blank SameAs. It returns the upper-cased names, for example X, Y, Z. The result
	/// is never null, but it may be empty.
	/// </summary>
	string[] GetAxes(){
		List<string>Output=new List<string>();
		for(int i=0;i<6;i++){
			RegistryKey AxisKey=Interface.SystemAxis[i];
			if(!Registry.GetBool(AxisKey,"Enabled",false)){continue;}
			if(Registry.GetStr(AxisKey,"SameAs","").Trim().Length!=0){continue;}
			Output.Add(Registry.GetStr(AxisKey,"Name","").ToUpper());
		}
		return Output.ToArray();
	}
	/// <summary>
	/// Applies the same filter as GetAxes, but each axis is followed by its negative, giving X, -X,
	/// Y, -Y.
	/// </summary>
	string[] GetDAxes(){
		List<string>Output=new List<string>();
		for(int i=0;i<6;i++){
			RegistryKey AxisKey=Interface.SystemAxis[i];
			if(!Registry.GetBool(AxisKey,"Enabled",false)){continue;}
			if(Registry.GetStr(AxisKey,"SameAs","").Trim().Length!=0){continue;}
			string Axis=Registry.GetStr(AxisKey,"Name","").ToUpper();
			Output.Add(Axis);
			Output.Add("-"+Axis);
		}
		return Output.ToArray();
	}
	/// <summary>
	/// Splits the comma list in ToolPath\Axes without trimming, so "x, y" gives "X" and " Y".
	/// Returns null when the list is blank. CreateSubKey opens ToolPath, creating it if absent.
	/// </summary>
	string[] GetPAxes(){
		RegistryKey ToolPath=Interface.StaticSystems.CreateSubKey("ToolPath");
		string Axes=Registry.GetStr(ToolPath,"Axes","").ToUpper();
		if(Axes.Length>0){return Axes.Split(',');}
		else{return null;}
	}
	/// <summary>
	/// Sets or Returns the registry used in the Parameters folder.
	/// </summary>
	public RegistryKey PartReg{
		get{return myRegistryKey;}
		// A null value is ignored and leaves the current tree in place. Otherwise it adds one root
		// per subkey in sorted order, skipping keys whose "%" flags contain "hide" and any key
		// named Backup in any case. The "lock" flag greys a subtree only for non-admin users.
		set{
			if(value==null){return;}
			myRegistryKey=value;
			ParameterList.Nodes.Clear();
			string[] SubNames=value.GetSubKeyNames();
			Array.Sort(SubNames);
			foreach(string Name in SubNames){
				RegistryKey Key=value.OpenSubKey(Name);
				string Flags=((string)Key.GetValue("%","")).ToLower();
				if(Flags.Contains("hide")||Name.Equals("Backup",StringComparison.OrdinalIgnoreCase)){continue;}
				bool Locked=false;

				if(!Interface.Admin){
					Locked=Flags.Contains("lock");
				}
				// The node Name is the key's full path, so AfterSelect takes the key's own name as
				// the label. Image 1 is the folder icon and image 3 its selected form.
				TreeNode Node=ParameterList.Nodes.Add(Key.Name,Name,1,3);
				if(Locked){
					Node.ForeColor=SystemColors.GrayText;
				}
				AddNode(Key,Node,Locked);
			}
		}
	}
	/// <summary>
	/// Sets or Returns the registry used in the Properties folder.
	/// </summary>
	public RegistryKey PropertyReg{
		get{return myRegistryKey;}
		// Adds one flat node per value name. It skips companion names ending in "?" or "=".
		// Description is rewritten on every pass, so it ends up showing the "?" text of the last
		// listed name.
		set{
			if(value==null){return;}
			myRegistryKey=value;
			ParameterList.Nodes.Clear();
			string[] ValueNames=value.GetValueNames();
			Array.Sort(ValueNames);
			foreach(string ValueName in ValueNames){
				if(ValueName.EndsWith("?")||ValueName.EndsWith("=")){continue;}
				string ValueData=value.GetValue(ValueName,"").ToString();
				Description.Text=(string)value.GetValue(ValueName+"?");
				ParameterList.Nodes.Add(value.Name+"\\"+ValueName,SetText(ValueName,ValueData),0);
			}
		}
	}
	/// <summary>
	/// Builds node text, for example ("Speed","10") gives "Speed = 10", while an empty value gives
	/// just "Speed".
	/// </summary>
	string SetText(string Title,string Value){
		if(Value.Length>0){
			return Title+" = "+Value;
		}else{
			return Title;
		}
	}
	/// <summary>
	/// Recursively adds a key's values first and then its subkeys, each sorted. Value names whose
	/// last character is not a letter or digit, such as "%" or "Speed?", are hidden. Locked nodes
	/// get Tag=1, which AfterSelect reads to disable editing.
	/// </summary>
	void AddNode(RegistryKey Key,TreeNode Node,bool Locked){
		string[] ValueNames=Key.GetValueNames();
		Array.Sort(ValueNames);
		foreach(string ValueName in ValueNames){
			if(!char.IsLetterOrDigit(ValueName,ValueName.Length-1)){continue;}
			string ValueData=Key.GetValue(ValueName,"").ToString();
			TreeNode vNode=Node.Nodes.Add(Key.Name+"\\"+ValueName,SetText(ValueName,ValueData),0,2);
			if(Locked){
				vNode.ForeColor=SystemColors.GrayText;
				vNode.Tag=1;
			}
		}
		ValueNames=Key.GetSubKeyNames();
		Array.Sort(ValueNames);
		foreach(string ValueName in ValueNames){
			RegistryKey vKey=Key.OpenSubKey(ValueName);
			string Text="";
			// A subkey's label prefers its trimmed Link value, then Text, so "Jog" with Text "Jog
			// keys" shows as "Jog (Jog keys)".
			object Br=vKey.GetValue("Link");
			if(Br!=null){
				Text=((string)Br).Trim();
			}
			if(Text.Length==0){
				Br=vKey.GetValue("Text");
				if(Br!=null){
					Text=(string)Br;
				}
			}
			if(Text.Length==0){
				Text=ValueName;
			}else{
				Text=ValueName+" ("+Text+")";
			}
			TreeNode vNode=Node.Nodes.Add(vKey.Name,Text,1,3);
			if(Locked){
				vNode.ForeColor=SystemColors.GrayText;
				vNode.Tag=1;
			}
			AddNode(vKey,vNode,Locked);
		}
	}
	/// <summary>
	/// Set true after every successful write; nothing in this class resets it.
	/// </summary>
	public bool Changed{get;set;}
	void ParameterList_AfterSelect(object sender,TreeViewEventArgs e){
		ValueType=ValueTypes.String;
		myMaxValue=1.0E+13;
		myMinValue=-1.0E+13;
		SetButton.Enabled=false;
		ValueBox.DrawMode=DrawMode.Normal;
		ValueBox.Items.Clear();
		// Splits the path at the last backslash: "...\Axis\Speed" gives FullPath "...\Axis" and
		// Label "Speed".
		string Address=e.Node.Name;
		int Point=Address.LastIndexOf("\\");
		string FullPath=Address.Substring(0,Point);
		string Label=Address.Substring(Point+1);
		ValueLabel.Text=Label;
		LinkProperty=false;
		SelectedFolder=Label.ToLower();
		// The four folders that can grow show AddKey. AddKey sits at top 57 and is 26 high, ending
		// at 83, so Description moves from 57 to 91 to clear it.
		switch(SelectedFolder){
		case "keyboard":
			AddKey.Text="Add Key";
			AddKey.Visible=true;
			Description.Top=91;
			break;
		case "toolchanger":
			AddKey.Text="Add Tool";
			AddKey.Visible=true;
			Description.Top=91;
			break;
		case "timer":
			AddKey.Text="Add Timer";
			AddKey.Visible=true;
			Description.Top=91;
			break;
		case "gcode":
			AddKey.Text="Add M-Code";
			AddKey.Visible=true;
			Description.Top=91;
			break;
		default:
			AddKey.Visible=false;
			Description.Top=57;
			SelectedFolder="";
			break;
		}
		// Only locked nodes carry a Tag, so any other node is editable.
		bool Enabled=(e.Node.Tag==null);
		// A node with children is a folder and has no value to edit. Clearing myValue before the
		// text keeps Set disabled.
		if(e.Node.Nodes.Count>0){
			ValueBox.Enabled=false;
			myValue="";
			ValueBox.Text="";
			ValueLabel.Enabled=Enabled;
			Description.Enabled=Enabled;
			return;
		}
		// The lookup key is the node path after the first Interface.BrinetoLength characters,
		// joined to the value name and lowercased. A name with no entry in Registry.Types stays a
		// free String.
		string Name=(FullPath.Substring(Interface.BrinetoLength)+Label).ToLower();
		string t;
		string[] BoxStrings=null;
		double minDouble,maxDouble;
		Registry.Types.TryGetValue(Name,out t);
		if(t==null){t="";}
		if(t.Length>0){
			if(t.StartsWith("!")){
				t=t.Substring(1);
				Empty=true;
			}else{
				Empty=false;
			}
			if(t.StartsWith("[")){
				BoxStrings=SetValueBox(t);
			}else{
				// A plain spec is a comma list whose first item may carry ">" for a lower bound
				// and whose last may carry "<" for an upper bound. For "1>,2,5,10<", the type
				// becomes Interger, the range 1 to 10, and the items "1","2","5","10". A "." in a
				// bound item makes the type Double.
				BoxStrings=t.Split(',');
				string Low=BoxStrings[0];
				if(Low.Contains(">")){
					ValueType=ValueTypes.Interger;
					if(Low.Contains(".")){
						ValueType=ValueTypes.Double;
					}
					Low=Low.Replace(">","");
					// The assignment writes the stripped text back into the list, so the dropdown
					// shows "1" rather than "1>".
					if(double.TryParse(BoxStrings[0]=Low,
					                   NumberStyles.Float,
					                   Registry.Culture,
					                   out minDouble)){
						myMinValue=minDouble;
					}
				}
				Low=BoxStrings[BoxStrings.Length-1];
				if(Low.Contains("<")){
					ValueType=ValueTypes.Interger;
					if(Low.Contains(".")){
						ValueType=ValueTypes.Double;
					}
					Low=Low.Replace("<","");
					if(double.TryParse(BoxStrings[BoxStrings.Length-1]=Low,
					                   NumberStyles.Float,
					                   Registry.Culture,
					                   out maxDouble)){
						myMaxValue=maxDouble;
					}
				}
			}
			// SetValueBox returns null for numeric specs and unknown names, which leaves the
			// dropdown empty.
			if(BoxStrings!=null){ValueBox.Items.AddRange(BoxStrings);}
		}
		// Qualified in full because the bare Registry in this file names another class (GetBool,
		// GetStr, Types). Assigning myValue before the text makes the TextChanged this triggers
		// see no change.
		string ValueString=(string)Microsoft.Win32.Registry.GetValue(FullPath,Label,"");
		myValue=ValueString;
		ValueBox.Text=ValueString;
		ValueBox.Enabled=Enabled;
		ValueLabel.Enabled=Enabled;
		Description.Enabled=Enabled;
	}
	/// <summary>
	/// Maps a bracketed spec to a value type and bounds, or to a list of choices. Numeric specs
	/// only set state and fall through to return null. The "+" forms start at 0, and [int+] reaches
	/// UInt32.MaxValue (4294967295).
	/// </summary>
	string[] SetValueBox(string Range){
		ValueType=ValueTypes.String;
		switch(Range.ToLower(Registry.Culture)){
		case "[float]":
			ValueType=ValueTypes.Float;
			myMinValue=float.MinValue;
			myMaxValue=float.MaxValue;
			break;
		case "[float+]":
			ValueType=ValueTypes.Float;
			myMinValue=0;
			myMaxValue=float.MaxValue;
			break;
		case "[double]":
			ValueType=ValueTypes.Double;
			myMinValue=double.MinValue;
			myMaxValue=double.MaxValue;
			break;
		case "[double+]":
			ValueType=ValueTypes.Double;
			myMinValue=0;
			myMaxValue=double.MaxValue;
			break;
		case "[int]":
			ValueType=ValueTypes.Interger;
			myMinValue=Int32.MinValue;
			myMaxValue=Int32.MaxValue;
			break;
		case "[int+]":
			ValueType=ValueTypes.Interger;
			myMinValue=0;
			myMaxValue=UInt32.MaxValue;
			break;
		case "[boolean]":
			return new string[]{"True","False"};
		case "[align]":
			return new string[]{"Left","Right","Top","Bottom"};
		case "[calign]":
		case "[contentalign]":
			return new string[]{"TopLeft","TopCenter","TopRight",
				"MiddleLeft","MiddleCenter","MiddleRight","BottomLeft",
				"BottomCenter","BottomRight"};
		case "[activeaxis]":
			return GetAxes();
		case "[dactiveaxis]":
			return GetDAxes();
		case "[axis]":
			return new string[]{"X","Y","Z","A","B","C","U","V","W"};
		// Combinations are appended only when the first two active axes are X then Y. With X, Y, Z
		// the 14 combinations follow the axes; with X, Y, A only XY, X,Y and Y,X follow. Otherwise
		// only the axes are returned.
		case "[home]":
			string[] Axes=GetAxes(),BoxStrings2;
			if(Axes!=null&&Axes.Length>1){
				if(Axes[0]=="X"&&Axes[1]=="Y"){
					if(Axes.Length>2&&Axes[2]=="Z"){
						BoxStrings2=new string[]{"XY","XZ","YZ","X,Y","X,Z","Y,X","Y,Z","Z,X",
							"Z,Y","X,YZ","Y,XZ","Z,XY","XYZ","X,Y,Z"};
					}else{
						BoxStrings2=new string[]{"XY","X,Y","Y,X"};
					}
					int Length=Axes.Length;
					Array.Resize(ref Axes,Axes.Length+BoxStrings2.Length);
					Array.ConstrainedCopy(BoxStrings2,0,Axes,Length,BoxStrings2.Length);
				}
			}
			return Axes;
		// Builds running prefixes in place, so "X,Y,Z" gives "X", "X,Y", "X,Y,Z".
		case "[path]":
			string[] Axis=GetPAxes();
			if(Axis!=null){
				for(int i=1;i<Axis.Length;i++){
					Axis[i]=Axis[i-1]+","+Axis[i];
				}
			}
			return Axis;
		case "[font]":
			System.Drawing.FontFamily[] Fonts=System.Drawing.FontFamily.Families;
			string[] FNames=new string[Fonts.Length];
			int j=0;
			while(j<Fonts.Length){
				FNames[j]=Fonts[j].Name;
				j++;
			}
			return FNames;
		case "[fontsize]":
			return new string[]{"6","8","9","10","11","12","13","14","16","18","20",
				"22","24","28","36","48","72","100"};
		case "[fontstyle]":
			return new string[]{System.Drawing.FontStyle.Bold.ToString(),
				System.Drawing.FontStyle.Italic.ToString(),
				System.Drawing.FontStyle.Regular.ToString(),
				System.Drawing.FontStyle.Bold.ToString()+System.Drawing.FontStyle.Italic.ToString(),
				System.Drawing.FontStyle.Strikeout.ToString(),
				System.Drawing.FontStyle.Underline.ToString()};
		// Orders the list as a blank, the non-system known colors, a blank, then the system
		// colors. The array size of Length+2 fits each name once plus the two blanks. Moved names
		// are nulled so the second loop picks only the rest.
		case "[color]":
			ValueType=ValueTypes.Color;
			ValueBox.DrawMode=DrawMode.OwnerDrawVariable;
			string[] ColorNames=Enum.GetNames(typeof(System.Drawing.KnownColor));
			string[] NewList=new string[ColorNames.Length+2];
			NewList[0]="";
			int Counter=1;
			int Counter1=0;
			while(Counter1<ColorNames.Length){
				Color C=Color.FromName(ColorNames[Counter1]);
				if(!C.IsSystemColor){
					NewList[Counter++]=ColorNames[Counter1];
					ColorNames[Counter1]=null;
				}
				Counter1++;
			}
			NewList[Counter++]="";
			for(int i=0;i<ColorNames.Length;i++){
				if(string.IsNullOrEmpty(ColorNames[i])){continue;}
				NewList[Counter++]=ColorNames[i];
			}
			return NewList;
		case "[element]":
			return new string[]{"Button","Label","Toggle","Value","Signal","Location","ToolPath",
				"GCode","Scroll","ProgressBar","OpenBox","OpenSetting"};
		case "[direction]":
			return new string[]{"Positive","Negative"};
		case "[rundirection]":
			return new string[]{"backward","foreward"};
		case "[rotation]":
			return new string[]{"CW","CCW"};
		case "[unit]":
			return new string[]{"mm","cm","m","inch","\"","d"};
		// Offers only the axis orders whose axes are all active.
		case "[view]":
			string[] Axis1=GetAxes();
			if(Axis1!=null){
				List<string> View=new List<string>();
				if(Axis1.Contains("X")&&Axis1.Contains("Y")){
					View.Add("X,Y");
					View.Add("Y,X");
				}
				if(Axis1.Contains("X")&&Axis1.Contains("Z")){
					View.Add("X,Z");
					View.Add("Z,X");
				}
				if(Axis1.Contains("Y")&&Axis1.Contains("Z")){
					View.Add("Y,Z");
					View.Add("Z,Y");
				}
				if(Axis1.Contains("X")&&Axis1.Contains("Y")&&Axis1.Contains("Z")){
					View.Add("X,Y,Z");
					View.Add("Y,X,Z");
				}
				if(Axis1.Contains("X")&&Axis1.Contains("Y")&&Axis1.Contains("Z")&&Axis1.Contains("C")){
					View.Add("X,Y,Z,C");
				}
				if(Axis1.Contains("X")&&Axis1.Contains("Y")&&Axis1.Contains("C")){
					View.Add("X,Y,C");
				}
				if(Axis1.Contains("X")&&Axis1.Contains("Y")&&Axis1.Contains("Z")&&Axis1.Contains("A")){
					View.Add("X,Y,Z,A");
				}
				return View.ToArray();
			}else{return null;}
		// Each link spec collects the names of Interface.StaticCommand entries whose Type shares
		// any bit with the listed flags, then sorts them ordinally.
		case "[inport]":
			ValueType=ValueTypes.Link;
			List<string> InPort=new List<string>();
			foreach(Interface.Command cMND in Interface.StaticCommand){
				if((cMND.Type&(Interface.CommandType.InPortPin|Interface.CommandType.MachAnalogPin))==0){
					continue;
				}
				InPort.Add(cMND.Name);
			}
			CostumSort(InPort);
			return InPort.ToArray();
		case "[outport]":
			ValueType=ValueTypes.Link;
			List<string> OutPort=new List<string>();
			foreach(Interface.Command cMND in Interface.StaticCommand){
				if((cMND.Type&Interface.CommandType.OutPortPin)==0){continue;}
				OutPort.Add(cMND.Name);
			}
			CostumSort(OutPort);
			return OutPort.ToArray();
		case "[function]":
			ValueType=ValueTypes.Link;
			List<string> Function=new List<string>();
			foreach(Interface.Command cMND in Interface.StaticCommand){
				if((cMND.Type&Interface.CommandType.Function)==0){continue;}
				Function.Add(cMND.Name);
			}
			CostumSort(Function);
			return Function.ToArray();
		case "[afunction]":
			ValueType=ValueTypes.Link;
			List<string> AFunction=new List<string>();
			foreach(Interface.Command cMND in Interface.StaticCommand){
				if((cMND.Type&Interface.CommandType.AFunction)==0){continue;}
				AFunction.Add(cMND.Name);
			}
			CostumSort(AFunction);
			return AFunction.ToArray();
		case "[toggle]":
			ValueType=ValueTypes.Link;
			List<string> Toggle=new List<string>();
			foreach(Interface.Command cMND in Interface.StaticCommand){
				if((cMND.Type&(Interface.CommandType.Toggle|Interface.CommandType.Pulse|Interface.CommandType.Select))==0){continue;}
				Toggle.Add(cMND.Name);
			}
			CostumSort(Toggle);
			return Toggle.ToArray();
		case "[value]":
		case "[parameter]":
			ValueType=ValueTypes.Link;
			List<string> Value=new List<string>();
			foreach(Interface.Command cMND in Interface.StaticCommand){
				if((cMND.Type&(Interface.CommandType.Value|Interface.CommandType.PosValue|Interface.CommandType.ValueWrite))==0){continue;}
				Value.Add(cMND.Name);
			}
			CostumSort(Value);
			return Value.ToArray();
		case "[signal]":
			ValueType=ValueTypes.Link;
			List<string> Signal=new List<string>();
			foreach(Interface.Command cMND in Interface.StaticCommand){
				if((cMND.Type&(Interface.CommandType.Signal|Interface.CommandType.Sensor))==0){continue;}
				Signal.Add(cMND.Name);
			}
			CostumSort(Signal);
			return Signal.ToArray();
		case "[analog]":
			ValueType=ValueTypes.Link;
			List<string> AnalogInPort=new List<string>();
			foreach(Interface.Command cMND in Interface.StaticCommand){
				if((cMND.Type&(Interface.CommandType.AnalogPin))==0){
					continue;
				}
				AnalogInPort.Add(cMND.Name);
			}
			CostumSort(AnalogInPort);
			return AnalogInPort.ToArray();
		// Unknown bracket names give no list and leave the type as String.
		default:
			return null;
		}
		return null;
	}
	/// <summary>
	/// Sorts in place by ordinal exchange, comparing every pair, so capitals come before lowercase
	/// ("Z" before "a").
	/// </summary>
	void CostumSort(List<string>List){
		for(int p1=0;p1<List.Count-1;p1++){
			for(int p2=p1+1;p2<List.Count;p2++){
				if(string.CompareOrdinal(List[p1],List[p2])>0){
					string q=List[p1];
					List[p1]=List[p2];
					List[p2]=q;
				}
			}
		}
	}
	/// <summary>
	/// DrawMode is owner-drawn only while a [color] spec is selected. Each item gets a 32-pixel
	/// swatch at x=4 with its name at x=40, and blank separator items draw only the background.
	/// </summary>
	void ValueBox_DrawItem(object sender, DrawItemEventArgs e) {
		if(ValueType==ValueTypes.Color){
			e.DrawBackground();
			e.DrawFocusRectangle();
			string cName=((ComboBox)sender).Items[e.Index].ToString();
			Rectangle Rect=new Rectangle(4,e.Bounds.Top+2,32,e.Bounds.Height-5);
			if(cName.Length>0){
				e.Graphics.FillRectangle(new Pen(Color.FromName(cName)).Brush,Rect);
				e.Graphics.DrawRectangle(Pens.Black,Rect);
				e.Graphics.DrawString(cName,Font,new Pen(e.ForeColor).Brush,40,e.Bounds.Top+1);
			}
		}
	}
	void ValueBox_TextChanged(object sender, EventArgs e) {
		ComboBox cBox=(ComboBox)sender;
		// Comparing with myValue is what enables Set; restoring the stored text disables it again.
		SetButton.Enabled=(myValue!=cBox.Text);
		if(ValueType==ValueTypes.Color){
			Color C=Color.FromName(cBox.Text);
			// For a known, non-transparent color, the box takes that color. Text turns black when
			// R+G+B exceeds 382, about half of 765: Yellow (510) gets black, Navy (128) gets
			// white. Setting Text to C.Name normalizes "red" to "Red".
			if(C.IsKnownColor && C!=Color.Transparent){
				cBox.BackColor=C;
				if(C.R+C.G+C.B>382){
					cBox.ForeColor=Color.Black;
				}else{
					cBox.ForeColor=Color.White;
				}
				cBox.Text=C.Name;
				cBox.SelectionStart=50;
				return;
			}
		}
		if(LinkProperty){
			string BoxText=ValueBox.Text.Trim().ToLower();
			for(int i=0;i<ValueBox.Items.Count;i++){
				if(BoxText.Contains(ValueBox.Items[i].ToString().ToLower())){
					Description.Text=DescriptionText+"\r\n\r\n"+
						Interface.HLP(ValueBox.Items[i].ToString()).Replace("|","\r\n");
					break;
				}
			}
		}
		// Any text that is not a usable color restores the default white and black.
		cBox.BackColor=Color.White;
		cBox.ForeColor=Color.Black;
	}
	/// <summary>
	/// Validates by ValueType and then stores the text. Interger text like "12.7" is rounded and
	/// rewritten as "13". Blank text stays blank if 0 lies within range, and for an Empty value it
	/// skips the checks entirely. Float and Double text is rewritten in Registry.Culture form.
	/// </summary>
	void SetButton_Click(object sender, System.EventArgs e) {
		string Address=ParameterList.SelectedNode.Name;
		int Point=Address.LastIndexOf("\\");
		string FullPath=Address.Substring(0,Point);
		string Label=Address.Substring(Point+1);
		switch(ValueType){
		case ValueTypes.Interger:
			if(!Empty||(ValueBox.Text.Length!=0)){
				double WorkValue;
				double.TryParse(ValueBox.Text,NumberStyles.Float,
				                Registry.Culture.NumberFormat,out WorkValue);
				// Text that fails to parse leaves 0, which is range-checked and stored as "0".
				// Convert.ToInt64 rounds halves to even (2.5 becomes 2). Values beyond the
				// range of long are clamped to it.
				long Limit=(WorkValue<long.MinValue||WorkValue>=long.MaxValue)?
				           (WorkValue<0?long.MinValue:long.MaxValue):Convert.ToInt64(WorkValue);
				if((Limit<myMinValue)||(Limit>myMaxValue)){
					MessageBox.Show(_OutOfRange+"\r{ "+myMinValue.ToString()+" ... "+
					                myMaxValue.ToString()+" }");
					return;
				}
				if(ValueBox.Text.Trim().Length>0){
					ValueBox.Text=Limit.ToString();
				}
			}
			break;
		case ValueTypes.Float:
		case ValueTypes.Double:
			if(!Empty||(ValueBox.Text.Length!=0)){
				double WorkValue;
				double.TryParse(ValueBox.Text,NumberStyles.Float,
				                Registry.Culture.NumberFormat,out WorkValue);
				if((WorkValue<myMinValue)||(WorkValue>myMaxValue)){
					MessageBox.Show(_OutOfRange+"\r{ "+myMinValue.ToString()+
					                " ... "+myMaxValue.ToString()+" }");
					return;
				}
				if(ValueBox.Text.Trim().Length>0){
					ValueBox.Text=WorkValue.ToString(Registry.Culture);
				}
			}
			break;
		}
		// Every type ends here and is written as string data. The node text and myValue are then
		// updated to match, which disables Set.
		Microsoft.Win32.Registry.SetValue(FullPath,Label,ValueBox.Text);
		ParameterList.SelectedNode.Text=SetText(Label,ValueBox.Text);
		myValue=ValueBox.Text;
		SetButton.Enabled=false;
		Changed=true;
	}
	/// <summary>
	/// Enter applies a pending change and returns focus to the tree. Esc reverts the text only
	/// while a change is pending.
	/// </summary>
	void ValueBox_KeyPress(object sender, KeyPressEventArgs e) {
		if(e.KeyChar=='\r'){
			if(SetButton.Enabled){SetButton_Click(null,null);}
			ParameterList.Focus();
		}else if(e.KeyChar==27){ //esc
			if(SetButton.Enabled){ValueBox.Text=myValue;}
		}
	}
	/// <summary>
	/// Makes the main container invisible.
	/// </summary>
	public void EditMode(){
		MainContainer.Visible=false;
	}
	void ParameterList_KeyPress(object sender, KeyPressEventArgs e) {
		if(e.KeyChar=='\r'){
			ValueBox.Focus();
		}
	}
	void ParameterList_MouseDoubleClick(object sender, MouseEventArgs e) {
		if(ParameterList.SelectedNode!=null){ValueBox.Focus();}
	}
	/// <summary>
	/// Only the keyboard and timer folders add anything; "toolchanger" and "gcode" do nothing. The
	/// subkey is created before the duplicate check, so an existing name is reopened rather than
	/// copied. The node key uses the same full path that AddNode uses, which lets ContainsKey
	/// detect it.
	/// </summary>
	void AddKey_Click(object sender, EventArgs e) {
		switch(SelectedFolder){
		case "keyboard":
			KeyboardAdd="";
			if(new KeyboardForm().ShowDialog()!=DialogResult.OK){return;}
			RegistryKey Key=Interface.MachineReg.CreateSubKey("Keyboard");
			RegistryKey RegKey=Key.CreateSubKey(KeyboardAdd);
			bool Enbl=Registry.GetBool(RegKey,"Enabled",true);
			string Link=Interface.StaticInterface.GetLink(RegKey,"[function]")?.Command.Name;
			string RegKeyAddress=RegKey.ToString();
			if(ParameterList.SelectedNode.Nodes.ContainsKey(RegKeyAddress)){return;}
			AddNode(
				RegKey,ParameterList.SelectedNode.Nodes.Add(RegKeyAddress,KeyboardAdd,1),
				false);
			break;
		case "timer":
			TimerForm.Feedback="";
			TimerForm.Title="Enter Timer Name";
			TimerForm.Label="Timer Name";
			if(new TimerForm().ShowDialog()==DialogResult.OK){
				if(TimerForm.Feedback.Length>0){
					Key=Interface.MachineReg.CreateSubKey("Timer");
					RegKey=Key.CreateSubKey(TimerForm.Feedback);
					Enbl=Registry.GetBool(RegKey,"Enabled",true);
					bool Atmtic=Registry.GetBool(RegKey,"Automatic",true);
					bool Repit=Registry.GetBool(RegKey,"Repeat",true);
					int Stg=Registry.GetInt(RegKey,"Duration",5000);
					int Itvl=Registry.GetInt(RegKey,"Interval",60000);
					Link=Registry.GetStr(RegKey,"InitLink","","[function]");
					string EndLink=Interface.StaticInterface.GetLink(RegKey,"[function]")?.Command.Name;
					RegKeyAddress=RegKey.ToString();
					if(!ParameterList.SelectedNode.Nodes.ContainsKey(RegKeyAddress)){
						AddNode(RegKey,
						        ParameterList.SelectedNode.Nodes.Add(RegKeyAddress,TimerForm.Feedback,1),
						        false);
					}
				}
			}
			break;
		case "gcode":
			break;
		}
	}
	/// <summary>
	/// Deletion is open only to admins and needs a Yes answer, with No as the default. The registry
	/// entry is removed before the node.
	/// </summary>
	void ParameterList_KeyDown(object sender, KeyEventArgs e) {
		if(Interface.Admin&&e.KeyCode==Keys.Delete){
			if(MessageBox.Show("Are you sure you want to delete this item.",
			                   "Delete",MessageBoxButtons.YesNo,MessageBoxIcon.Question,
			                   MessageBoxDefaultButton.Button2)==DialogResult.Yes){
				DelRegisterKey(Interface.StaticBrineto,ParameterList.SelectedNode.Name);
				ParameterList.SelectedNode.Remove();
			}
		}
	}
	/// <summary>
	/// Cuts the base path and its backslash from the node's Name. A single remaining part deletes
	/// that whole subkey. Otherwise, for "Axis\Speed", it opens Axis and deletes a value or subkey
	/// named Speed, or both if both exist.
	/// </summary>
	void DelRegisterKey(RegistryKey BaseKey,string Address){
		Address=Address.Substring(BaseKey.ToString().Length+1);
		int DelPoint=Address.LastIndexOf("\\");
		if(DelPoint==-1){
			BaseKey.DeleteSubKeyTree(Address);
		}else{
			string Deleter=Address.Substring(DelPoint+1);
			Address=Address.Substring(0,DelPoint);
			RegistryKey NewKey=BaseKey.CreateSubKey(Address);
			if(NewKey.GetValueNames().Contains(Deleter)){
				NewKey.DeleteValue(Deleter);
			}
			if(NewKey.GetSubKeyNames().Contains(Deleter)){
				NewKey.DeleteSubKeyTree(Deleter);
			}
		}
	}
	void ParameterEditor_Load(object sender, EventArgs e) {
		// Loads the localized range message that SetButton_Click shows.
		_OutOfRange=Interface.MSG("Out Of Range");
	}
  }
}
