/*
 * Shows a scrolling list of tool-path blocks, with a highlighted current row and a slider button
 * along the right edge. GCodeBox_SizeChanged splits the height into Lines + 1 row rectangles and
 * text origins, and Initialize loads the blocks and the slider step; BlockNumber indexes those
 * rows, so both must have run before it is set. Keys, wheel, slider drags and clicks, list clicks
 * and timer auto-repeat all move the selection through Value, which clamps it and then sets
 * BlockNumber to scroll, move the slider and repaint. The mouse-down, mouse-up and timer handlers
 * coordinate through InLine, RTimerActivate and DontDoMouseUp.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using JalreRio;

namespace RadTPro {
  public partial class GCodeBox : UserControl {

    /// <summary>
    /// All three events carry the 1-based block number, which is the zero-based Value plus one.
    /// </summary>
    public delegate void RunFromHereEvent(int Block);
    public event RunFromHereEvent RunFromHere;
    public delegate void BlockChangedEvent(int Block);
    public event BlockChangedEvent BlockChanged;
    public delegate void GetInformationEvent(int Block);
    public event GetInformationEvent GetInformation;

    /// <summary>
    /// Auto-repeat while a mouse button is held on the list. The first tick comes after 500 ms, and
    /// later ticks every 100 ms.
    /// </summary>
    readonly Timer RTimer = new Timer();
    /// <summary>
    /// Zero-based Value index of the row under the last mouse press, or -1 when the press missed
    /// every row.
    /// </summary>
    int InLine = -1;
    /// <summary>
    /// -1 means no path is loaded, and Paint then draws no text. Otherwise it is the index of the
    /// last row drawn, which is at most Lines.
    /// </summary>
    int ListCount = -1;
    Brush HighlightBrush = SystemBrushes.Highlight;
    Brush LowlightBrush = SystemBrushes.ControlDark;
    Brush WorkBrush = SystemBrushes.ControlText;
    Brush TraverseBrush = Brushes.HotPink;
    Brush ErrorBrush = Brushes.Gray;
    Brush DoneBrush = Brushes.LimeGreen;

    Pen SLine = new Pen(Color.FromArgb(32, 0, 0, 0));

    Point[] P;
    Rectangle[] R;
    Rectangle Highlight;
    Rectangle LR;
    Rectangle ClipRec;
    ToolPath AP;
    List<ToolPath.Blocks> Blocks;

    public int[] BlocksAttrib { get; set; }

    /// <summary>
    /// The getter wraps the brush in a Pen to read its colour back. The setter takes the Pen's
    /// brush for the new colour.
    /// </summary>
    public Color HighlightColor {
      get {
        Pen p = new Pen(this.HighlightBrush);
        return p.Color;
      }
      set {
        HighlightBrush = new Pen(value).Brush;
      }
    }

    public Color LowlightColor {
      get {
        Pen p = new Pen(this.LowlightBrush);
        return p.Color;
      }
      set {
        LowlightBrush = new Pen(value).Brush;
      }
    }

    public Color DoneColor {
      get {
        Pen p = new Pen(this.DoneBrush);
        return p.Color;
      }
      set {
        DoneBrush = new Pen(value).Brush;
      }
    }

    public Color WorkColor {
      get {
        Pen p = new Pen(this.WorkBrush);
        return p.Color;
      }
      set {
        WorkBrush = new Pen(value).Brush;
      }
    }
    public Color TraverseColor {
      get {
        Pen p = new Pen(this.TraverseBrush);
        return p.Color;
      }
      set {
        TraverseBrush = new Pen(value).Brush;
      }
    }
    public Color ErrorColor {
      get {
        Pen p = new Pen(this.ErrorBrush);
        return p.Color;
      }
      set {
        ErrorBrush = new Pen(value).Brush;
      }
    }

    public void Initialize() {
      TopIndex = 0;
      myValue = 0;
      // Every Blocks lookup in this control reads an index one above the zero-based Value.
      AP = Interface.SolteZa.MainPath;
      Blocks = AP.BlockArray;
      myBlockCount = AP.BlockCount;
      if (AP.BlockCount == 0) {
        myMoveStep = 1F;
        ListCount = -1;
      }
      else {
        // Gives the pixels the slider travels per block, so the slider reaches the bottom at the
        // last block. For example, a 200 px height, a 20 px block, 2 px space and 50 blocks give
        // (200 - 20 + 2) / 50 = 3.64 px.
        myMoveStep = (ClientRectangle.Height - Interface.ScaleFactor * Interface.BlockHeight + Interface.Space) / myBlockCount;
        ListCount = Math.Min(Lines, myBlockCount);
      }
      BlockNumber = 1;
    }

    /// <summary>
    /// Constructor member for GCodeBox
    /// </summary>
    public GCodeBox() {
      LineFactor = 1;
      InitializeComponent();

      RTimer.Tick += new EventHandler(RTimer_Tick);
      RTimer.Interval = 500;

      // Painting only in WM_PAINT with a back buffer avoids flicker when the list scrolls.
      // Selectable lets the control take focus.
      this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
      this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
      this.SetStyle(ControlStyles.Selectable, true);

      this.MouseWheel += new MouseEventHandler(GCodeBox_MouseWheel);
    }

    void RTimer_Tick(object sender, EventArgs e) {
      RTimer.Interval = 100;
      RTimerActivate = true;
      // A press that missed every row pages by Lines on each tick. A press on a row steps one
      // block.
      if (InLine == -1) Value += RTimerDirection * Lines;
      else Value += RTimerDirection;
    }

    /// <summary>
    /// SizeChanged divides the height by this factor, so larger values give fewer, taller rows.
    /// Zero makes the quotient infinite, and Convert.ToInt32 then throws an OverflowException.
    /// </summary>
    public float LineFactor { get; set; }

    private void GCodeBox_SizeChanged(object sender, EventArgs e) {
      int w = Convert.ToInt32(Interface.ScaleFactor * Interface.BlockWidth) - Interface.Space;
      int h = Convert.ToInt32(Interface.ScaleFactor * Interface.BlockHeight) - Interface.Space;
      // For example, a height of 200 with h = 20 and LineFactor = 1 gives Lines = 10, which is 11
      // rows.
      Lines = Convert.ToInt32(Height / (LineFactor * h));

      Slider.SetBounds(Width - w, Slider.Top, w, h);
      ClipRec = new Rectangle(0, 0, Width - w, Height);

      int c = Lines + 1;
      P = new Point[c];
      R = new Rectangle[c];
      float HH = (float)Height/(float)c;
      // Centres the text vertically in each row. The row height minus the height of one glyph is
      // halved, then shifted down by 1 px.
      float X = (HH - CreateGraphics().MeasureString("0", Font).Height)*0.5F+1F ;
      for (int i = 0; i <= Lines; i++) {
        R[i] = new Rectangle(1, Convert.ToInt32(i * HH), Slider.Left - 1, Convert.ToInt32(HH));
        P[i] = new Point(Interface.Space, Convert.ToInt32(X + HH * i));
      }
      LR = new Rectangle(0, 0, Slider.Left, Height - 1);
      // A ListCount of -1, meaning no path loaded, is kept. Otherwise the count is re-clamped to
      // the new number of rows.
      if (ListCount >= 0) ListCount = Math.Min(Lines, myBlockCount);
    }

    int MouseY;
    private void Slider_MouseDown(object sender, MouseEventArgs e) {
      MouseY = e.Y;
      MouseMoved = false;
    }

    bool MouseMoved = false;

    private void Slider_MouseMove(object sender, MouseEventArgs e) {
      if (e.Button == MouseButtons.Left && myBlockCount > 0) {
        MouseMoved = true;
        // e.Y is relative to the slider, which moves after each change, so the pointer's offset
        // from the grab point is converted into whole steps. With a 4 px step and the pointer 10
        // px below the grab point, the value rises by 2. The slider then moves 8 px, leaving a 2
        // px remainder.
        Value += Convert.ToInt32(Math.Truncate((e.Y - MouseY) / myMoveStep));
      }
    }

    int myValue;
    int Value {
      get { return myValue; }
      set {
        // Clamps to 0..myBlockCount inclusive. BlockNumber is set and GetInformation raised only
        // when the value actually changes.
        if (value > myBlockCount) { value = myBlockCount; }
        if (value < 0) { value = 0; }
        if (value != myValue) {
          BlockNumber = value + 1;
          SetInformationEvent();
        }
      }
    }

    float myMoveStep = 0;
    int myBlockCount = 0;

    public int BlockNumber {
      get { return myValue + 1; }
      set {
        value--;
        myValue = value;
        // Scrolls just enough to keep the selection inside TopIndex..TopIndex + Lines. For
        // example, with Lines = 10 and TopIndex = 0, BlockNumber 15 gives value 14 and TopIndex 4,
        // and the highlight goes to R[10], the last row.
        if (value > TopIndex + Lines)
          TopIndex = value - Lines;
        else if (value < TopIndex)
          TopIndex = value;
        Highlight = R[value - TopIndex];
        Slider.Top = Convert.ToInt32(value * myMoveStep);
        this.Invalidate();
        if (BlockChanged != null) BlockChanged(myValue + 1);
      }
    }

    private void Slider_MouseUp(object sender, MouseEventArgs e) {
      if (e.Button == MouseButtons.Left && !MouseMoved) {
        // A click without a drag steps one block when it lands more than a quarter of the slider's
        // height from its centre. With a 62 px slider, the centre is 31 and the limit 15, so a
        // click at y = 50 gives +1.
        int I = (e.Y - Slider.ClientRectangle.Height / 2);
        if (Math.Abs(I) > (Slider.ClientRectangle.Height / 4))
          Value += Math.Sign(I);
      }
    }

    private void GCodeBox_MouseUp(object sender, MouseEventArgs e) {
      // The timer stops on every release, including ones the checks below ignore.
      RTimer.Stop();
      if (Interface.StaticInterface.EditMode) return;
      if (DontDoMouseUp) return;
      // Acts only if the auto-repeat timer never fired, so a held press doesn't also jump on
      // release.
      if (!RTimerActivate && e.Button == System.Windows.Forms.MouseButtons.Left) {
        RTimerActivate = false;
        if (InLine != -1) {
          Value = InLine;
          // Raises GetInformation even when Value was unchanged. It fires again after the Value
          // setter's own call if the value did change.
          if (e.X < R[0].Right) SetInformationEvent();
          return;
        }
        else {
          Value += GetDirection(e.Y) * Lines;
        }
      }
      else if (e.Button == MouseButtons.Right) {
        // A right-click on a row shows that block's text, but only while the Working control bit
        // is clear.
        if (InLine != -1 && (Interface.SolteZa.Status.Control & Driver.ControlStatus.Working) == 0) {
          Value = InLine;
          if (Blocks != null) {
            string S = Blocks[BlockNumber].Text.Trim();
            if (S.Length > 0)
              MessageBox.Show(S, "GCode");
          }
          return;
        }
      }
      InLine = -1;
      // Blocks any further mouse-up until the next mouse-down resets it.
      DontDoMouseUp = true;
    }

    bool DontDoMouseUp = false;

    private void GCodeBox_MouseDown(object sender, MouseEventArgs e) {
      if (Interface.StaticInterface.EditMode) return;
      DontDoMouseUp = false;
      InLine = -1;
      if (e.Button == System.Windows.Forms.MouseButtons.Left) {
        if (e.Clicks > 1) {
          // A double-click on the list raises RunFromHere for the current block. It also
          // suppresses the mouse-up that follows.
          if (ListCount >= 0 && e.X < R[0].Right && RunFromHere != null) {
            RunFromHere(myValue + 1);
            Invalidate();
          }
          DontDoMouseUp = true;
          return;
        }
        RTimerActivate = false;
        RTimer.Interval = 500;
        RTimer.Start();
        for (int I = 0; I <= Lines; I++) {
          if (e.X >= R[I].Left && e.X <= R[I].Right && e.Y >= R[I].Top && e.Y <= R[I].Bottom) {
            InLine = TopIndex + I;
            // The auto-repeat moves toward the clicked row. Pressing the current row at the top or
            // bottom edge scrolls outward instead.
            RTimerDirection = Math.Sign(InLine - Value);
            if (RTimerDirection == 0) {
              if (I == 0) RTimerDirection = -1;
              if (I == Lines) RTimerDirection = 1;
            }
            return;
          }
        }
        // Presses outside every row page toward the press point, relative to the slider.
        RTimerDirection = GetDirection(e.Y);
      }
      else if (e.Button == MouseButtons.Right) {
        for (int I = 0; I <= Lines; I++) {
          if (e.X >= R[I].Left && e.X <= R[I].Right && e.Y >= R[I].Top && e.Y <= R[I].Bottom) {
            InLine = TopIndex + I;
            return;
          }
        }
      }
    }

    bool RTimerActivate = false;
    int RTimerDirection;

    int GetDirection(int Y) {
      int I;
      // Returns +1 below the slider's lower edge and -1 above its top. Within the slider it
      // returns 0, so no paging happens.
      if (Y > (Slider.Top + Interface.BlockHeight - Interface.Space)) I = 1;
      else if (Y < Slider.Top) I = -1;
      else I = 0;
      return (I);
    }

    private void GCodeBox_Load(object sender, EventArgs e) {
      // The highlight colour depends on whether the slider has focus, so focus changes trigger a
      // repaint.
      Slider.GotFocus += new EventHandler(GCodeBox_GotFocus);
      Slider.LostFocus += new EventHandler(GCodeBox_LostFocus);
    }

    void GCodeBox_LostFocus(object sender, EventArgs e) {
      Invalidate();
    }

    void GCodeBox_GotFocus(object sender, EventArgs e) {
      Invalidate();
    }

    private void GCodeBox_MouseWheel(object sender, MouseEventArgs e) {
      // Moves one block per wheel event, whatever the delta's size. A negative delta, toward the
      // user, moves down the list.
      Value += Math.Sign(-e.Delta);
    }

    int TopIndex = 0;

    private void GCodeBox_Paint(object sender, PaintEventArgs e) {

      e.Graphics.FillRectangle((Slider.Focused) ? HighlightBrush : LowlightBrush, Highlight);
      e.Graphics.DrawLine(SLine, ClipRec.Width, 0, ClipRec.Width, ClipRec.Height);
      // Clipping keeps text out of the slider column right of the separator.
      e.Graphics.SetClip(ClipRec);

      for (int i = 0; i <= ListCount; i++) {
        int n = i + TopIndex + 1;
        ToolPath.Blocks B = Blocks[n];
        Brush b;
        // Blocks below the path's current block number use DoneBrush. Otherwise, blocks with a
        // positive Interrupt use WorkBrush and the rest use TraverseBrush.
        if (AP.BlockNumber > n)
          b = DoneBrush;
        else if (B.Interrupt > 0)
          b = WorkBrush;
        else
          b = TraverseBrush;
        e.Graphics.DrawString((myShowLineNumber) ? n + " : " + B.Text : B.Text, Font, b, P[i]);
      }
    }

    private void Slider_KeyDown(object sender, KeyEventArgs e) {
      switch (e.KeyData) {
        case Keys.Up:
        case Keys.Oemplus:
          Value--; break;
        case Keys.Down:
        case Keys.OemMinus:
          Value++; break;
        case Keys.PageUp:
          Value -= Lines;
          break;
        case Keys.PageDown:
          Value += Lines;
          break;
        case Keys.Home:
          Value = 0;
          break;
        case Keys.End:
          // End selects myBlockCount, the largest value the setter allows.
          Value = myBlockCount; break;
        case Keys.OemPeriod:
        case Keys.Oemcomma:
        case Keys.Left:
        case Keys.Right:
          break;
      }
    }

    private void GCodeBox_Enter(object sender, EventArgs e) {
      SetInformationEvent();
    }

    void SetInformationEvent() {
      // Reported only while the Working control bit is clear, a path is loaded and a handler is
      // attached.
      if ((Interface.SolteZa.Status.Control & Driver.ControlStatus.Working) == 0 && ListCount >= 0 && GetInformation != null) GetInformation(myValue + 1);
    }

    bool myShowLineNumber = false;

    public bool ShowLineNumber { get { return (myShowLineNumber); } set { myShowLineNumber = value; } }

    int Lines = 0;

  }
}
