/*
 * Reads and writes application settings as string values under a given
 * Microsoft.Win32.RegistryKey, converting them to colors, alignments, fonts, booleans, directions,
 * numbers, strings and rectangles. Most getters first record a type tag in the shared Types
 * dictionary, keyed by the lowercased key path (the full key name minus its first
 * Interface.BrinetoLength characters) plus the value name, and the first tag recorded for a path
 * is kept. A missing value is usually written back, either as the default or as empty text, so
 * that it appears in the registry for editing, and the default is returned. Floating-point reads
 * and SetFloat/SetDbl go through the shared Culture, so stored text does not depend on the user's
 * locale.
 */
namespace RadTPro
{
  #region Registry
  public static class Registry
  {
    /// <summary>
    /// Runs once before first use, so Culture and Types exist before any getter registers or
    /// parses; the short date pattern on Culture becomes year/month/day for any code that formats
    /// dates with it.
    /// </summary>
    static Registry()
    {
      Culture               = new System.Globalization.CultureInfo(1033);
      Types                 = new System.Collections.Generic.Dictionary<string,string>();
      Culture.DateTimeFormat.ShortDatePattern = "yyyy/MM/dd";
      // A factor of 1 leaves stored font sizes unscaled until a caller changes FontFactor.
      FontFactor            = 1f;
    }

    static public System.Globalization.CultureInfo Culture;
    /// <summary>
    /// Maps each lowercased key path plus value name to a type tag such as "[color]", or to a
    /// caller's Range text; only the first tag added for a path is kept, and nothing here removes
    /// entries.
    /// </summary>
    static public System.Collections.Generic.Dictionary<string,string> Types;
    
    static public System.Drawing.Color GetColor(Microsoft.Win32.RegistryKey Registry, string Key, System.Drawing.Color Default)
    {
      // Drops the first Interface.BrinetoLength characters of the key's full name before adding
      // the value name.
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey)) Types.Add(TypeKey,"[color]");
      object Val = Registry.GetValue(Key);
      // A missing value is created empty, so the next read also returns Default until a color name
      // is stored.
      if (Val==null) {Registry.SetValue(Key,""); return Default;}
      string ColorName = Val.ToString();
      if (ColorName.Length==0) return Default;
      System.Drawing.Color Color = System.Drawing.Color.FromName(ColorName);
      // Color.FromName gives a color with zero alpha for an unknown name, so a typo falls back to
      // Default; a stored "Transparent" also has zero alpha and likewise returns Default.
      if (Color.A==0) return Default; else return Color;
    }
         
    static public System.Drawing.Color GetColor2(Microsoft.Win32.RegistryKey Registry, string Key, System.Drawing.Color Default)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey)) Types.Add(TypeKey,"[color]");
      object Val = Registry.GetValue(Key);
      if (Val==null) {Registry.SetValue(Key,""); return Default;}
      string ColorName = Val.ToString();
      if (ColorName.Length==0) return Default;
      // Unlike GetColor, the result is returned even with zero alpha, so "Transparent" or an
      // unknown name comes back as a transparent color instead of Default.
      return System.Drawing.Color.FromName(ColorName);
    }

    static public System.Windows.Forms.TabAlignment GetTabAlign(Microsoft.Win32.RegistryKey Registry, string Key, System.Windows.Forms.TabAlignment Default)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey)) Types.Add(TypeKey,"[align]");
      object Val = Registry.GetValue(Key);
      // The missing value is written as the enum name of Default, e.g. "Top", which the parse
      // below reads back.
      if (Val==null) {Registry.SetValue(Key,Default.ToString()); return Default;}
      string Value = Val.ToString().Trim();
      // Enum.TryParse here is case-sensitive and also accepts numeric text; anything it rejects
      // yields Default.
      if (System.Enum.TryParse(Value,out System.Windows.Forms.TabAlignment Align))
        return Align;
      return Default;
    }

    static public System.Drawing.ContentAlignment GetContentAlign(Microsoft.Win32.RegistryKey Registry, string Key, System.Drawing.ContentAlignment Default)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey)) Types.Add(TypeKey,"[calign]");
      object Val = Registry.GetValue(Key);
      if (Val==null) {Registry.SetValue(Key,Default.ToString()); return Default;}
      string Value = Val.ToString().ToLower(Culture);
      if (Value.Length==0) return Default;
      // Matching is by substring: the vertical word is tried in the order middle, bottom, top,
      // then the horizontal word in the order left, center, right. For "TopRight" the lowercased
      // "topright" takes the top branch and yields TopRight; a value with a vertical word but no
      // horizontal one, or with neither, keeps Default.
      if (Value.IndexOf("middle")>=0)
      {
        if (Value.IndexOf("left")>=0) Default = System.Drawing.ContentAlignment.MiddleLeft;
        else if (Value.IndexOf("center")>=0) Default = System.Drawing.ContentAlignment.MiddleCenter;
        else if (Value.IndexOf("right")>=0) Default = System.Drawing.ContentAlignment.MiddleRight;
      }
      else if (Value.IndexOf("bottom")>=0)
      {
        if (Value.IndexOf("left")>=0) Default = System.Drawing.ContentAlignment.BottomLeft;
        else if (Value.IndexOf("center")>=0) Default = System.Drawing.ContentAlignment.BottomCenter;
        else if (Value.IndexOf("right")>=0) Default = System.Drawing.ContentAlignment.BottomRight;
      }
      else if (Value.IndexOf("top")>=0)
      {
        if (Value.IndexOf("left")>=0) Default = System.Drawing.ContentAlignment.TopLeft;
        else if (Value.IndexOf("center")>=0) Default = System.Drawing.ContentAlignment.TopCenter;
        else if (Value.IndexOf("right")>=0) Default = System.Drawing.ContentAlignment.TopRight;
      }
      return Default;     
    }     
    
    #region Fonts

    /// <summary>
    /// Multiplies every non-zero stored font size in GetFont and GetFont2; a stored size of 10 with
    /// a factor of 1.5 gives 15.
    /// </summary>
    public static float FontFactor{get;set;}

    public static System.Drawing.Font GetFont2(Microsoft.Win32.RegistryKey Registry, System.Drawing.Font Default)
    {
      // Reads the Font2, FontStyle2 and FontSize2 values, using the same steps as GetFont below.
      string TypeKey = Registry.ToString().Substring(Interface.BrinetoLength).ToLower()+"font";
      if (!Types.ContainsKey(TypeKey))
      {
        Types.Add(TypeKey,"[font]");
        Types.Add(TypeKey+"style","[fontstyle]");
        Types.Add(TypeKey+"size","[fontsize]");
      }
      System.Drawing.FontStyle Style=System.Drawing.FontStyle.Regular;
      string Styles = GetStr(Registry,"FontStyle2",Style.ToString()).ToLower(Culture);
      if (Styles.Contains("bold")) Style|=System.Drawing.FontStyle.Bold;
      if (Styles.Contains("italic")) Style|=System.Drawing.FontStyle.Italic;
      if (Styles.Contains("strikeout")) Style|=System.Drawing.FontStyle.Strikeout;
      if (Styles.Contains("underline")) Style|=System.Drawing.FontStyle.Underline;
      float Size = GetFloat(Registry,"FontSize2",0);
      Size = Size==0 ? Default.Size : Size*FontFactor;
      string Name = GetStr(Registry,"Font2",Default.Name);
      if (Name.Length==0) Name = Default.Name;
      return new System.Drawing.Font(Name,Size,Style);
    }
    

    public static System.Drawing.Font GetFont(Microsoft.Win32.RegistryKey Registry, System.Drawing.Font Default)
    {
      string TypeKey = Registry.ToString().Substring(Interface.BrinetoLength).ToLower()+"font";
      // The three tags are added together before GetStr and GetFloat run, so the Font, FontStyle
      // and FontSize values under this key keep these font tags instead of the generic ones those
      // calls would add.
      if (!Types.ContainsKey(TypeKey)) 
      {
        Types.Add(TypeKey,"[font]");
        Types.Add(TypeKey+"style","[fontstyle]");
        Types.Add(TypeKey+"size","[fontsize]");
      }
      System.Drawing.FontStyle Style=System.Drawing.FontStyle.Regular;
      // A missing FontStyle is created empty and reads as "Regular"; each style word found
      // anywhere in the text is OR-ed in, so "Bold, Italic" gives Bold|Italic.
      string Styles = GetStr(Registry,"FontStyle",Style.ToString()).ToLower(Culture);
      if (Styles.Contains("bold")) Style|=System.Drawing.FontStyle.Bold;
      if (Styles.Contains("italic")) Style|=System.Drawing.FontStyle.Italic;
      if (Styles.Contains("strikeout")) Style|=System.Drawing.FontStyle.Strikeout;
      if (Styles.Contains("underline")) Style|=System.Drawing.FontStyle.Underline;
      // A missing FontSize is written as "0.0" and read as 0; zero means Default.Size unscaled,
      // and any other size is scaled by FontFactor.
      float Size = GetFloat(Registry,"FontSize",0);
      Size = Size==0 ? Default.Size : Size*FontFactor;
      string Name = GetStr(Registry,"Font",Default.Name);
      if (Name.Length==0) Name = Default.Name;
      return new System.Drawing.Font(Name,Size,Style);
    }
    #endregion
    
    #region Base Types
    /// <summary>
    /// Neither registers a type tag nor writes anything; a missing or empty value counts as absent.
    /// </summary>
    static public bool GetExist(Microsoft.Win32.RegistryKey Registry, string Key)
    {
      object Val = Registry.GetValue(Key);
      if (Val==null) return false;
      string Str = Val.ToString();
      if (Str.Length==0) return false;
      return true;
    }
    static public bool GetBool(Microsoft.Win32.RegistryKey Registry, string Key, bool Default)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey)) Types.Add(TypeKey,"[boolean]");
      object Val = Registry.GetValue(Key);
      // Default is stored as "True" or "False", which the substring test below reads back.
      if (Val==null) {Registry.SetValue(Key,Default.ToString()); return Default;}
      string Value = (string)Val;
      Value = Value.ToLower();
      // Any text containing "true" or the digit 1, e.g. "1" or "10", is true; everything else,
      // including empty text, is false.
      if (Value.Contains("true")) return true; else if (Value.Contains("1")) return true; return false;
    }
    
    static public JalreRio.Driver.Directions GetDirection(Microsoft.Win32.RegistryKey Registry, string Key, JalreRio.Driver.Directions Default)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey)) Types.Add(TypeKey,"[direction]");
      object Val = Registry.GetValue(Key);
      if (Val==null) {Registry.SetValue(Key,Default.ToString()); return Default;}
      string Value = (string)Val;
      Value = Value.ToLower();
      // Only text containing "positive", or exactly "1", gives Positive; any other text, including
      // empty text, gives Negative regardless of Default.
      if (Value.Contains("positive")) return JalreRio.Driver.Directions.Positive;
      else if (Value=="1") return JalreRio.Driver.Directions.Positive;
      return JalreRio.Driver.Directions.Negative;
    }
    
    static public int GetInt(Microsoft.Win32.RegistryKey Registry, string Key, int Default)
    {
      return GetInt(Registry,Key,Default,"[int]");
    }
    /// <summary>
    /// Range is the type tag to record; an empty Range records nothing, which lets a caller read a
    /// value without registering it.
    /// </summary>
    static public int GetInt(Microsoft.Win32.RegistryKey Registry, string Key, int Default, string Range)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey) && Range.Length>0) Types.Add(TypeKey,Range);
      object Val = Registry.GetValue(Key);
      // Text that fails int.TryParse, including empty text, returns Default without rewriting the
      // stored value.
      if (Val==null) {Registry.SetValue(Key,""+Default); return Default;}
      if (int.TryParse(Val.ToString(),out int I)) return I;
      return Default;
    }
    static public uint GetUInt(Microsoft.Win32.RegistryKey Registry, string Key, uint Default)
    {
      return GetUInt(Registry,Key,Default,"[int+]");
    }
    static public uint GetUInt(Microsoft.Win32.RegistryKey Registry, string Key, uint Default, string Range)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey) && Range.Length>0) Types.Add(TypeKey,Range);
      object Val = Registry.GetValue(Key);
      if (Val==null) {Registry.SetValue(Key,""+Default); return Default;}
      // Negative or non-numeric text fails uint.TryParse and yields Default.
      if (uint.TryParse(Val.ToString(),out uint I)) return I;
      return Default;
    }
    /// <summary>
    /// Values are stored as strings rather than as DWORD or binary registry types, so the getters'
    /// text parsing reads them back.
    /// </summary>
    static public void SetInt(Microsoft.Win32.RegistryKey Registry, string Name, int Value)
    {
      Registry.SetValue(Name,Value.ToString());
    }  
    
    static public void SetBool(Microsoft.Win32.RegistryKey Registry, string Name, bool Value)
    {
      Registry.SetValue(Name,Value.ToString());
    }

    static public void SetFloat(Microsoft.Win32.RegistryKey Registry, string Name, float Value)
    {
      // Writing with Culture keeps the decimal separator consistent with the one GetFloat and
      // GetDbl parse with.
      Registry.SetValue(Name,Value.ToString(Culture));
    }
    
    static public void SetDbl(Microsoft.Win32.RegistryKey Registry, string Name, double Value)
    {
      Registry.SetValue(Name,Value.ToString(Culture));
    }   
    static public double GetDbl(Microsoft.Win32.RegistryKey Registry, string Key, double Default)
    {
      return GetDbl(Registry,Key,Default,"[double]");
    }
    static public double GetDbl(Microsoft.Win32.RegistryKey Registry, string Key, double Default, string Range)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey) && Range.Length>0) Types.Add(TypeKey,Range);
      object Val = Registry.GetValue(Key);
      // An infinite Default is stored as empty text, which then fails to parse and keeps returning
      // Default. A finite one is written with at least one decimal: 2 becomes "2.0", or "2,0"
      // under a comma-decimal culture, which the replace below turns back into "2.0".
      if (Val==null) {Registry.SetValue(Key,double.IsInfinity(Default)?"":Default.ToString("0.0###########")); return Default;}
      // Commas become dots before parsing, so "3,5" reads as 3.5.
      string Str = Val.ToString().Replace(",",".");
      if (double.TryParse(Str,System.Globalization.NumberStyles.Float,Culture.NumberFormat,out double Dbl)) return Dbl;
      return Default;
    }
    static public float GetFloat(Microsoft.Win32.RegistryKey Registry, string Key, float Default)
    {
      return GetFloat(Registry,Key,Default,"[float]",true);
    }
    
    static public float GetFloat(Microsoft.Win32.RegistryKey Registry, string Key, float Default, string Range)
    {
      return GetFloat(Registry,Key,Default,Range,true);
    }
    
    /// <summary>
    /// With SaveDefault false, a missing value stays absent from the registry, so each read returns
    /// Default without creating it.
    /// </summary>
    static public float GetFloat(Microsoft.Win32.RegistryKey Registry, string Key, float Default, string Range, bool SaveDefault)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      if (!Types.ContainsKey(TypeKey) && Range.Length>0) Types.Add(TypeKey,Range);
      object Val = Registry.GetValue(Key);
      if (Val==null) {if (SaveDefault) Registry.SetValue(Key,Default.ToString("0.0########")); return Default;}
      string Str = Val.ToString().Replace(",",".");
      // NumberStyles.Any also admits signs, an exponent, a currency symbol and surrounding spaces;
      // text that still fails returns Default.
      if (float.TryParse(Str,System.Globalization.NumberStyles.Any,Culture.NumberFormat,out float F)) return F;
      return Default;
    } 
    
    static public string GetStr(Microsoft.Win32.RegistryKey Registry, string Key, string Default)
    {
      return GetStr(Registry,Key,Default,false);
    }  
    
    static public string GetStr(Microsoft.Win32.RegistryKey Registry, string Key, string Default, bool SaveDefault)
    {
      return GetStr(Registry,Key,Default,SaveDefault,"");
    }
    
    static public string GetStr(Microsoft.Win32.RegistryKey Registry, string Key, string Default, string Range)
    {
      return GetStr(Registry,Key,Default,false,Range);
    }
    
    /// <summary>
    /// Only records Range as the type tag for the value, without reading or writing it; calling
    /// ToLower twice gives the same result as once.
    /// </summary>
    static public void GetRange(Microsoft.Win32.RegistryKey Registry, string Key, string Range)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower().ToLower();
      if (!Types.ContainsKey(TypeKey) && Range.Length>0) Types.Add(TypeKey,Range);
    }
    
    static public string GetStr(Microsoft.Win32.RegistryKey Registry, string Key, string Default, bool SaveDefault, string Range)
    {
      string TypeKey = (Registry.ToString().Substring(Interface.BrinetoLength)+Key).ToLower();
      // Unlike the numeric getters, the tag is recorded even when Range is empty, so the first
      // GetStr call claims the path with an empty tag.
      if (!Types.ContainsKey(TypeKey)) Types.Add(TypeKey,Range);
      object Val = Registry.GetValue(Key);
      // With SaveDefault false, a missing value is created empty; either way Default is returned,
      // and stored empty text also maps to Default.
      if (Val==null) {Registry.SetValue(Key,SaveDefault?Default:""); return Default;}
      string Str = Val.ToString();
      if (Str.Length==0) return Default;
      return Str;
    }
    static public System.Drawing.Rectangle GetRec(Microsoft.Win32.RegistryKey Registry, string Key, System.Drawing.Rectangle Default)
    {
      string Str = GetStr(Registry,Key,"").Trim();
      // Seven characters is the shortest valid form, "0,0,0,0"; shorter text, or fewer than four
      // comma-separated parts, returns Default.
      if (Str.Length<7) return Default;
      string[] ar = Str.Split(',');
      if (ar.Length<4) return Default;
      // A part that fails to parse becomes 0 rather than falling back to Default, e.g.
      // "10,x,200,100" gives (10,0,200,100); parts beyond the fourth are ignored.
      int.TryParse(ar[0],out int X);
      int.TryParse(ar[1],out int Y);
      int.TryParse(ar[2],out int W);
      int.TryParse(ar[3],out int H);
      return new System.Drawing.Rectangle(X,Y,W,H);
    }
    
    static public void SetRec(Microsoft.Win32.RegistryKey Registry, string Key, System.Drawing.Rectangle Value)
    {
      // Writes the "X,Y,Width,Height" form that GetRec splits on commas.
      Registry.SetValue(Key,Value.X+","+Value.Y+","+Value.Width+","+Value.Height);
    }   
    #endregion
  }
  #endregion
}
