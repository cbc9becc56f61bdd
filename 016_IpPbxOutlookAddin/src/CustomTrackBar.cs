/*
 * Draws a horizontal slider from three images and maps mouse input to an integer Value between
 * Minimum and Maximum. Property setters only store state and call Invalidate; OnPaint recomputes
 * the back, front and thumb rectangles from the current size, value and range before drawing, so
 * the geometry is current only after a paint. A mouse down inside the thumb's vertical band sets
 * Value and starts a drag, mouse moves keep setting Value while dragging, and mouse up ends the
 * drag.
 */
namespace IpPbxOutlookAddin
{
  using System;
  using System.ComponentModel;
  using System.Drawing;
  using System.Windows.Forms;

  public class CustomTrackBar : UserControl
  {
    #region Fields and properties
    private Image backTrackBarImg = null;
    [Description("Back image of trackbar"), Browsable(true)]
    public Image BackTrackBarImage
    {
      get { return backTrackBarImg; }
      set
      {
        backTrackBarImg = value;
        Invalidate();
      }
    }

    private Image frontTrackBarImg = null;
    [Description("Front image of trackbar"), Browsable(true)]
    public Image FrontTrackBarImage
    {
      get { return frontTrackBarImg; }
      set
      {
        frontTrackBarImg = value;
        Invalidate();
      }
    }

    private Image thumbTrackBarImg = null;
    [Description("Thumb image of trackbar"), Browsable(true)]
    public Image ThumbTrackBarImage
    {
      get { return thumbTrackBarImg; }
      set
      {
        thumbTrackBarImg = value;
        Invalidate();
      }
    }

    /// <summary>Use this property after all other visual properties are set.</summary>
    public int ActualSliderWidth
    {
      // Reflects the width computed in the last paint, and stays zero until OnPaint has run with
      // all three images set.
      get { return backSliderRect.Width; }
    }

    /// <summary>
    /// Track thickness in pixels. The constructor overwrites it with 20% of the control height, and
    /// the thumb is 2.5 times this size.
    /// </summary>
    private int trackBarHeight = 8;
    private Rectangle backSliderRect;
    private Rectangle frontSliderRect;
    private Rectangle thumbSliderRect;
    /// <summary>
    /// Set by a mouse down inside the track band and cleared by any mouse up; OnMouseMove changes
    /// Value only while it is set.
    /// </summary>
    private bool mouseIsDown = false;

    [Description("Event fires when the Value property changes"), Category("Action")]
    public event EventHandler ValueChanged;

    private int trackBarValue = 30;

    [Description("Trackbar value"), DefaultValue(30)]
    public int Value
    {
      get { return trackBarValue; }
      set
      {
        // Out-of-range assignments are dropped silently, with no clamping and no event. In-range
        // assignments raise ValueChanged even when the value is unchanged.
        if (value >= minimum && value <= maximum)
        {
          trackBarValue = value;
          ValueChanged?.Invoke(this, new EventArgs());
          Invalidate();
        }
      }
    }

    private int minimum = 0;

    [Description("Trackbar minimum"), DefaultValue(0)]
    public int Minimum
    {
      get { return minimum; }
      set
      {
        // Minimum must stay strictly below Maximum, which also keeps ComputeRectangles from
        // dividing by zero. With range 0..100, setting Minimum to 200 is ignored, so raise Maximum
        // first when moving both up.
        if (value < maximum)
        {
          minimum = value;

          // A narrowed range pulls the stored value up to the new minimum and reports the change.
          if (trackBarValue < minimum)
          {
            trackBarValue = minimum;
            ValueChanged?.Invoke(this, new EventArgs());
          }
          Invalidate();
        }
      }
    }

    private int maximum = 100;

    [Description("Trackbar maximum"), DefaultValue(100)]
    public int Maximum
    {
      get { return maximum; }
      set
      {
        // This mirrors Minimum: the new value must exceed the current minimum, otherwise it is
        // ignored.
        if (value > minimum)
        {
          maximum = value;

          if (trackBarValue > maximum)
          {
            trackBarValue = maximum;
            ValueChanged?.Invoke(this, new EventArgs());
          }
          Invalidate();
        }
      }
    }
    #endregion Fields and properties

    /// <summary>
    /// Constructor
    /// </summary>
    public CustomTrackBar()
    {
      InitializeComponent();
      // The designer height of 31 gives 31 * 20 / 100 = 6.2, which rounds to 6. Later resizes do
      // not update this value.
      trackBarHeight = Convert.ToInt32((this.Height * 20f) / 100);
    }

    private static int KeepInRange(int value,int min, int max)
    {
      if (value < min)
      {
        return min;
      }
      if (value > max)
      {
        return max;
      }
      return value;
    }

    private void ComputeRectangles()
    {
      // The thumb is a square 2.5 times the track thickness, so a thickness of 6 gives 15 by 15.
      this.thumbSliderRect.Width = (int) (this.trackBarHeight * 2.5);
      this.thumbSliderRect.Height = (int)(this.trackBarHeight * 2.5);
      this.backSliderRect.Height = this.trackBarHeight;
      // The back track is shortened by half a thumb so that the thumb's right half still fits: a
      // width of 507 gives 507 - 15 / 2 = 500.
      this.backSliderRect.Width = this.Size.Width - this.thumbSliderRect.Width / 2;
      this.backSliderRect.X = 0;
      this.backSliderRect.Y = (this.Size.Height / 2) - (int)(this.backSliderRect.Height / 2);
      this.frontSliderRect.Height = this.trackBarHeight;
      this.frontSliderRect.X = 0;
      this.frontSliderRect.Y = backSliderRect.Y;
      // The front width is the value's share of the back width: value 30 in 0..100 on a width of
      // 500 gives 150.
      this.frontSliderRect.Width = (this.backSliderRect.Width * (trackBarValue - minimum) / (maximum - minimum));

      var unifiedWidth = this.frontSliderRect.Width - this.thumbSliderRect.Width/2;
     
      // The thumb is centred on the front track's end and clamped to 0..back width minus half a
      // thumb. For value 30 this gives 150 - 7 = 143; for value 0 it gives -7, which is clamped to
      // 0.
      this.thumbSliderRect.X = KeepInRange(unifiedWidth, 0, (this.backSliderRect.Width - this.thumbSliderRect.Width / 2));
      // Centres the thumb vertically on the track line.
      this.thumbSliderRect.Y = this.backSliderRect.Y + (this.frontSliderRect.Height - this.thumbSliderRect.Height) / 2;
    }

    protected override void OnPaint(PaintEventArgs e)
    {
      base.OnPaint(e);

      // Until all three images are set, nothing is drawn and the rectangles keep their previous
      // values.
      if (BackTrackBarImage == null || FrontTrackBarImage == null || ThumbTrackBarImage == null)
      {
        return;
      }
      ComputeRectangles();
      e.Graphics.DrawImage(BackTrackBarImage, backSliderRect);

      // A disabled control shows only the back track and the thumb, with no filled part.
      if (this.Enabled)
      {
        e.Graphics.DrawImage(FrontTrackBarImage, frontSliderRect);
      }

      e.Graphics.DrawImage(ThumbTrackBarImage, thumbSliderRect);
    }

    private bool IsClickInTrackRegion(Point p)
    {
      // Only y is tested, and it must lie strictly inside the thumb's vertical band; any x within
      // the control counts.
      if (p.Y > thumbSliderRect.Y && p.Y < thumbSliderRect.Y + thumbSliderRect.Height)
      {
        return true;
      }
      return false;
    }

    protected override void OnMouseClick(MouseEventArgs e)
    {
      if (IsClickInTrackRegion(e.Location))
      {
        // x is scaled to Minimum..Maximum over the track width: x 250 on a 500 track with 0..100
        // gives 50. The Value setter drops results outside Minimum..Maximum.
        Value = minimum + (e.Location.X * (maximum - minimum)) / (backSliderRect.Width);
        // Base handling, and with it MouseClick subscribers, runs only for clicks inside the band.
        base.OnMouseClick(e);
      }
    }

    protected override void OnMouseMove(MouseEventArgs e)
    {
      if (mouseIsDown)
      {
        // Dragging past either end produces values outside the range, which the setter drops, so
        // Value stays at the last in-range position instead of snapping to the end.
        Value = minimum + (e.Location.X * (maximum - minimum)) / (backSliderRect.Width);
      }
      base.OnMouseMove(e);
    }

    protected override void OnMouseDown(MouseEventArgs e)
    {
      if (IsClickInTrackRegion(e.Location))
      {
        Value = minimum + (e.Location.X * (maximum - minimum)) / (backSliderRect.Width);
        // The drag starts only after a press inside the band.
        mouseIsDown = true;
        base.OnMouseDown(e);
      }
    }

    protected override void OnMouseUp(MouseEventArgs e)
    {
      // Ends the drag on every mouse up, wherever the press started.
      mouseIsDown = false;
      base.OnMouseUp(e);
    }

    #region Windows Form Designer generated code

    /// <summary> 
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      // components is never assigned in InitializeComponent here, so this normally just forwards
      // to the base class.
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }


    /// <summary>
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.SuspendLayout();
      // 
      // CustomTrackBar
      // 
      this.AutoScaleDimensions = new SizeF(6F, 13F);
      this.AutoScaleMode = AutoScaleMode.Font;
      this.Name = "CustomTrackBar";
      this.Size = new Size(507, 31);
      this.ResumeLayout(false);
    }

    private System.ComponentModel.IContainer components;
    #endregion Windows Form Designer generated code
  }
}
