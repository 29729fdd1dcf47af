/*
 * A named, typed setting kept in a registry value and, when a TreeNode is attached, shown in a
 * tree. The constructor coerces Default to the BaseType and reads the registry value, joining
 * string arrays with newlines. A missing value, or a blank one on a non-nullable key, is replaced
 * by Default and written back; any other value is parsed through SetValue, and Changed is then
 * cleared. The Value setter clamps numbers to the ValueType's Min and Max and marks Changed only
 * on a real change. Flush writes the value back as text.
 */
using System;
using System.Globalization;
using System.Windows.Forms;
using Microsoft.Win32;

namespace MelneNex.Parameter
{
  public class Key
  {
    #region "Variables"

    #endregion

    #region "Constructor"

    public Key( string Name, Node Parent, ValueType ValueType, object Default, bool Nullable, RegistryKey Registry, bool Bold )
    {
      object Value;

      this.Name = Name;
      this.ValueType = ValueType;
      // Coercion is skipped only for a nullable key with a null default. A non-nullable null
      // default becomes 0, false or an empty string through Convert.
      if ( !Nullable || Default != null )
      {
        switch ( ValueType.BaseType )
        {
          case BaseType.Double: Default = Convert.ToDouble( Default ); break;
          case BaseType.Int: Default = Convert.ToInt32( Default ); break;
          case BaseType.Bool: Default = Convert.ToBoolean( Default ); break;
          default: Default = Convert.ToString( Default ); break;
        }
      }
      this.Default = Default;
      this.Nullable = Nullable;
      this.Bold = Bold;
      this.Registry = Registry;
      // GetValue returns null when the name is absent, which takes the write-back branch.
      Value = Registry.GetValue( Name );
      if ( Value == null )
      {
        myValue = Default;
        Registry.SetValue( Name, ToString() );
        UpdateTreeNode();
      }
      else
      {
        string StrValue;

        if ( Value.GetType() == typeof( string[] ) ) StrValue = string.Join( "\n", (string[]) Value );
        else StrValue = Convert.ToString( Value );
        // Whitespace-only text counts as blank. On a nullable key this leaves myValue null.
        if ( StrValue.Trim().Length == 0 )
        {
          if ( !Nullable )
          {
            myValue = Default;
            Registry.SetValue( Name, ToString() );
          }
        }
        else SetValue( StrValue );
      }
      this.Parent = Parent;
      // SetValue during loading goes through the Value setter and sets Changed, so it is reset
      // here.
      Changed = false;
    }

    #endregion

    #region "Properties"
    public string Name { get; private set; }

    public bool Bold { get; internal set; }

    public Node Parent { get; private set; }

    public bool Changed { get; internal set; }

    public bool Nullable { get; internal set; }

    public TreeNode TreeNode { get; internal set; }

    public Microsoft.Win32.RegistryKey Registry { get; private set; }

    public object Default { get; internal set; }

    public ValueType ValueType { get; internal set; }

    private object myValue;
    public object Value
    {
      get { return myValue; }
      set
      {
        // Min and Max are unboxed with a cast, so they must hold a double for Double keys and an
        // int for Int keys. For example, with Min 0 and Max 10, assigning 12 stores 10.
        if ( !Nullable || value != null )
        {
          switch ( ValueType.BaseType )
          {
            case BaseType.Double:
              {
                if ( ValueType.Min != null && (double) ValueType.Min > Convert.ToDouble( value ) ) value = (double) ValueType.Min;
                if ( ValueType.Max != null && (double) ValueType.Max < Convert.ToDouble( value ) ) value = (double) ValueType.Max;
                break;
              }
            case BaseType.Int:
              {
                if ( ValueType.Min != null && (int) ValueType.Min > Convert.ToInt32( value ) ) value = (int) ValueType.Min;
                if ( ValueType.Max != null && (int) ValueType.Max < Convert.ToInt32( value ) ) value = (int) ValueType.Max;
                break;
              }
          }
        }
        // object.Equals compares boxed values, so an equal number of a different boxed type still
        // counts as a change.
        if ( !object.Equals( value, myValue ) )
        {
          myValue = value;
          Changed = true;
          UpdateTreeNode();
        }
      }
    }
    #endregion

    #region "Functions"
    public string GetTreeNodeText()
    {
      string Value = ToString();

      if ( Value.Length == 0 ) return Name;
      else return Name + " = " + Value;
    }

    /// <summary>
    /// Requires TreeNode to be set, and its parent's Tag to be a Node.
    /// </summary>
    public void SetTreeNodeParentText()
    {
      if ( Bold && TreeNode.Parent != null ) ( (Node) TreeNode.Parent.Tag ).BoldTreeView( ToString() );
    }

    public void UpdateTreeNode()
    {
      if ( TreeNode != null )
      {
        string Value = ToString();

        // Shows Name alone when the value text is empty, otherwise "Name = value", matching
        // GetTreeNodeText.
        TreeNode.Text = Value.Length == 0 ? Name : Name + " = " + Value;
        if ( Bold && TreeNode.Parent != null ) ( (Node) TreeNode.Parent.Tag ).BoldTreeView( Value );
      }
    }

    public override string ToString()
    {
      // A null value formats as an empty string, so Flush and the tree show nothing for it.
      if ( myValue == null ) return "";
      switch ( ValueType.BaseType )
      {
        case BaseType.Double: return Convert.ToDouble( myValue ).ToString( Manager.DoubleFormat, Manager.Culture );
        case BaseType.Int: return Convert.ToInt32( myValue ).ToString( Manager.Culture );
        case BaseType.Bool: return Convert.ToBoolean( myValue ).ToString( Manager.Culture );
        default: return Convert.ToString( myValue, Manager.Culture );
      }
    }

    /// <summary>
    /// Zero, false and an empty string count as unset. The casts rely on myValue holding the exact
    /// BaseType, which SetValue ensures.
    /// </summary>
    public bool IsNotNull()
    {
      if ( myValue == null ) return false;
      switch ( ValueType.BaseType )
      {
        case BaseType.String: return ( (string) myValue ).Length > 0;
        case BaseType.Double: return (double) myValue != 0;
        case BaseType.Int: return (int) myValue != 0;
        case BaseType.Bool: return (bool) myValue;
        default: return true;
      }
    }

    public int ToInt()
    {
      return Convert.ToInt32( myValue );
    }

    public bool ToBool()
    {
      return Convert.ToBoolean( myValue );
    }

    public float ToFloat()
    {
      return Convert.ToSingle( myValue );
    }

    /// <summary>
    /// Unlike ToFloat, which yields 0 for null through Convert, this returns NaN.
    /// </summary>
    public float ToNFloat()
    {
      if ( myValue == null ) return float.NaN;
      else return Convert.ToSingle( myValue );
    }

    public double ToDouble()
    {
      return Convert.ToDouble( myValue );
    }

    public double ToNDouble()
    {
      if ( myValue == null ) return double.NaN;
      else return Convert.ToDouble( myValue );
    }

    /// <summary>
    /// Empty text on a nullable key stores null. Unparsable numbers store 0, because TryParse
    /// leaves its output at 0 on failure. Bool is true only for "true", ignoring case and
    /// surrounding spaces. Int parsing uses the current culture, while Double parsing uses
    /// Manager.Culture.
    /// </summary>
    public void SetValue( string Text )
    {
      if ( !Nullable || Text.Length > 0 )
      {
        switch ( ValueType.BaseType )
        {
          case BaseType.Double:
            {
              double Val;

              double.TryParse( Text, NumberStyles.Float, Manager.Culture, out Val );
              Value = Val;
              break;
            }
          case BaseType.Bool:
            {
              Value = Text.Trim().ToLower() == "true";
              break;
            }
          case BaseType.Int:
            {
              int Val;

              int.TryParse( Text, out Val );
              Value = Val;
              break;
            }
          default:
            {
              Value = Text;
              break;
            }
        }
      }
      else Value = null;
      // Refreshes the node even when the setter found no change.
      UpdateTreeNode();
    }

    /// <summary>
    /// Converts to the BaseType first, so the setter clamps and compares correctly typed values.
    /// Convert throws for input it cannot convert.
    /// </summary>
    public void SetValue( object Value )
    {
      if ( !Nullable || Value != null )
      {
        switch ( ValueType.BaseType )
        {
          case BaseType.Double:
            {
              double Val = Convert.ToDouble( Value );

              this.Value = Val;
              break;
            }
          case BaseType.Bool:
            {
              this.Value = Convert.ToBoolean( Value );
              break;
            }
          case BaseType.Int:
            {
              int Val = Convert.ToInt32( Value );

              this.Value = Val;
              break;
            }
          default:
            {
              this.Value = Convert.ToString( Value );
              break;
            }
        }
      }
      else this.Value = null;
      UpdateTreeNode();
    }

    public void Flush()
    {
      // An empty registry value reads back as blank, so a nullable key stays null and a
      // non-nullable one resets to Default.
      if ( myValue == null ) Registry.SetValue( Name, "" );
      else
        switch ( ValueType.BaseType )
        {
          case BaseType.Double:
            {
              double Val = Convert.ToDouble( Value );
              Registry.SetValue( Name, Val.ToString( Manager.DoubleFormat, Manager.Culture ) );
              break;
            }
          case BaseType.Bool:
            {
              bool Val = Convert.ToBoolean( Value );
              // Writes "True" or "False", which SetValue's lower-cased comparison reads back
              // correctly.
              Registry.SetValue( Name, Val.ToString() );
              break;
            }
          case BaseType.Int:
            {
              int Val = Convert.ToInt32( Value );
              Registry.SetValue( Name, Val.ToString() );
              break;
            }
          default:
            {
              string Val = Convert.ToString( Value );
              Registry.SetValue( Name, Val );
              break;
            }
        }
      Changed = false;
    }

    #endregion

  }
}
