// Stands in for DevExpress XtraGauges: the circular, linear, digital and state gauges, their scales and layers, the gauge designer form and its pages, as the wallboard elements (041) use them; each gauge is drawn plainly (scale arc or bar, needle or level at the value, the value or state as text).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.XtraGauges.Base;
using DevExpress.XtraGauges.Core.Base;
using DevExpress.XtraGauges.Core.Drawing;
using DevExpress.XtraGauges.Core.Model;

namespace DevExpress.XtraGauges.Core.Base
{
    /// <summary>A point in a gauge's model coordinates.</summary>
    public partial struct PointF2D
    {
        public PointF2D(float x, float y) { X = x; Y = y; }
        public float X { get; set; }
        public float Y { get; set; }
        public override string ToString() => X.ToString(CultureInfo.InvariantCulture) + ";" + Y.ToString(CultureInfo.InvariantCulture);
        public static PointF2D Parse(string text)
        {
            var parts = text.Split(';');
            return new PointF2D(float.Parse(parts[0], CultureInfo.InvariantCulture), float.Parse(parts[1], CultureInfo.InvariantCulture));
        }
    }

    [Flags]
    public enum TargetElement { None = 0, ImageIndicator = 1, Label = 2, RangeBar = 4 }
}

namespace DevExpress.XtraGauges.Core.Drawing
{
    /// <summary>A brush of a gauge element.</summary>
    public abstract partial class BrushObject
    {
        public abstract Color BaseColor { get; }
        /// <summary>A pen of this brush's color and the given width.</summary>
        public Pen GetPen(float width) => new Pen(BaseColor, width);
    }

    public partial class SolidBrushObject : BrushObject
    {
        public SolidBrushObject(Color color) { Color = color; }
        public override Color BaseColor => Color;
    }

    /// <summary>A shader that makes an element transparent by the given opacity, given as "Opacity[0.15]".</summary>
    public partial class OpacityShader
    {
        public OpacityShader(string definition)
        {
            var start = definition.IndexOf('[');
            var end = definition.IndexOf(']');
            Opacity = start >= 0 && end > start ? float.Parse(definition.Substring(start + 1, end - start - 1), CultureInfo.InvariantCulture) : 1f;
        }
        public float Opacity { get; set; }
    }
}

namespace DevExpress.XtraGauges.Core.Model
{
    public enum BackgroundLayerShapeType { Default = 0 }
    public enum EffectLayerShapeType { Default = 0 }
    public enum NeedleShapeType { Default = 0 }
    public enum SpindleCapShapeType { Default = 0 }
    public enum TickmarkShapeType { Default = 0 }
    public enum LabelOrientation { Default = 0, LeftToRight, BottomToTop, Tangent, Radial }
    public enum LevelShapeSetType { Default = 0 }
    public enum DigitalBackgroundShapeSetType { Default = 0, Style7 = 7, Style12 = 12 }
    public enum ScaleOrientation { Horizontal, Vertical }
    public enum StateIndicatorShapeType
    {
        Default = 0,
        UsDollar, Cent, Euro, Hryvnia, Pound, Yen, Lira, Peseta, Frank, Guilder, Rupee, Real, Ruble, Won, Shekel, Kip, Tugrik, Naira, ColonCurrency, Currency,
        TrafficLight1, TrafficLight2, TrafficLight3, TrafficLight4,
        SmileHappy, SmileGlasses, SmileNeutral, SmileSad, SmileAngry,
        ArrowUp, ArrowDown, ArrowLeft, ArrowRight,
        ElectricLight1, ElectricLight2, ElectricLight3, ElectricLight4,
        FlagUSA, FlagGermany, FlagFrance, FlagItaly, FlagSpain, FlagUK
    }

    public interface IIndicatorState { string Name { get; set; } }
    public interface ILabel { string Name { get; set; } string Text { get; set; } string FormatString { get; set; } }

    /// <summary>A state of a state indicator: its name and shape.</summary>
    public partial class IndicatorState : IIndicatorState
    {
        public string Name { get; set; }
        public StateIndicatorShapeType ShapeType { get; set; }
        public override string ToString() => Name;
    }

    public partial class ImageIndicatorState : IIndicatorState
    {
        public string Name { get; set; }
        public Image Image { get; set; }
    }

    /// <summary>A text on a scale at a position; FormatString's {0} is the scale's percent, {1} its value.</summary>
    public partial class ScaleLabel : ILabel
    {
        public string Name { get; set; }
        public string Text { get; set; }
        public string FormatString { get; set; } = "{0}";
        public PointF2D Position { get; set; }
    }

    public partial class TickmarkText
    {
        public Font Font { get; set; }
        public BrushObject TextBrush { get; set; }
    }

    public partial class MajorTickmark
    {
        public string FormatString { get; set; } = "{0}";
        public float ShapeOffset { get; set; }
        public TickmarkShapeType ShapeType { get; set; }
        public float TextOffset { get; set; }
        public LabelOrientation TextOrientation { get; set; }
    }

    public partial class MinorTickmark
    {
        public float ShapeOffset { get; set; }
        public TickmarkShapeType ShapeType { get; set; }
    }

    public partial class TextAppearance
    {
        public Font Font { get; set; }
        public BrushObject TextBrush { get; set; }
    }

    /// <summary>A scale from MinValue to MaxValue showing Value.</summary>
    public abstract partial class ScaleBase : DevExpress.XtraGauges.Win.Base.GaugeElement
    {
        float value;
        public float MinValue { get; set; }
        public float MaxValue { get; set; } = 100f;
        public float Value { get { return value; } set { this.value = value; Invalidate(); } }
        public int MajorTickCount { get; set; } = 11;
        public int MinorTickCount { get; set; } = 4;
        public MajorTickmark MajorTickmark { get; } = new MajorTickmark();
        public MinorTickmark MinorTickmark { get; } = new MinorTickmark();
        public TickmarkText AppearanceTickmarkText { get; } = new TickmarkText();
        public DevExpress.XtraGauges.Win.Base.ElementCollection<ILabel> Labels { get; }
        protected ScaleBase() { Labels = new DevExpress.XtraGauges.Win.Base.ElementCollection<ILabel>(this); }
        /// <summary>Where Value lies between MinValue and MaxValue, 0 to 1.</summary>
        public float Percent => MaxValue == MinValue ? 0f : Math.Max(0f, Math.Min(1f, (Value - MinValue) / (MaxValue - MinValue)));
        /// <summary>The value as the scale writes its tick values (the tickmark's format, {0} being the value).</summary>
        internal string ValueText(string format)
        {
            try { return string.Format(string.IsNullOrEmpty(format) ? "{0}" : format, Value); }
            catch (FormatException) { return Value.ToString(CultureInfo.CurrentCulture); }
        }
    }

    public partial class ArcScale : ScaleBase
    {
        public PointF2D Center { get; set; } = new PointF2D(125f, 125f);
        public float StartAngle { get; set; } = -240f;
        public float EndAngle { get; set; } = 60f;
        public float RadiusX { get; set; } = 100f;
        public float RadiusY { get; set; } = 100f;
    }

    public partial class LinearScale : ScaleBase
    {
        public PointF2D StartPoint { get; set; } = new PointF2D(62.5f, 220f);
        public PointF2D EndPoint { get; set; } = new PointF2D(62.5f, 30f);
    }
}

namespace DevExpress.XtraGauges.Win.Base
{
    /// <summary>A part of a gauge (scale, layer, needle, label ...): its name and drawing order.</summary>
    public abstract partial class GaugeElement : Component, ISupportInitialize
    {
        internal object Parent { get; set; }
        public string Name { get; set; }
        public int ZOrder { get; set; }
        public void BeginInit() { }
        public void EndInit() => Invalidate();
        internal void Invalidate()
        {
            var element = Parent;
            while (element is GaugeElement e) element = e.Parent;
            (element as DevExpress.XtraGauges.Win.Gauges.GaugeBase)?.Invalidate();
        }
        public override string ToString() => Name ?? GetType().Name;
    }

    /// <summary>The parts of one kind a gauge holds; a change redraws the gauge.</summary>
    public partial class ElementCollection<T> : Collection<T>
    {
        readonly object owner;
        internal ElementCollection(object owner) { this.owner = owner; }
        public void AddRange(T[] items) { foreach (var item in items) Add(item); }
        protected override void InsertItem(int index, T item)
        {
            base.InsertItem(index, item);
            if (item is GaugeElement e) e.Parent = owner;
            Changed();
        }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed(); }
        protected override void ClearItems() { base.ClearItems(); Changed(); }
        void Changed()
        {
            if (owner is GaugeElement e) e.Invalidate();
            (owner as DevExpress.XtraGauges.Win.Gauges.GaugeBase)?.Invalidate();
        }
    }

    /// <summary>A text on the gauge.</summary>
    public partial class LabelComponent : GaugeElement
    {
        public string Text { get; set; }
        public PointF2D Position { get; set; }
        public DevExpress.XtraGauges.Core.Model.TextAppearance AppearanceText { get; } = new DevExpress.XtraGauges.Core.Model.TextAppearance();
    }

    public partial class ImageIndicatorComponent : GaugeElement
    {
        public PointF2D Position { get; set; }
        public Image Image { get; set; }
    }

    public partial class StateImageIndicatorComponent : GaugeElement
    {
        public StateImageIndicatorComponent() { ImageStateCollection = new ElementCollection<ImageIndicatorState>(this); }
        public ElementCollection<ImageIndicatorState> ImageStateCollection { get; }
        public object IndicatorScale { get; set; }
        public int? StateIndex { get; set; }
    }
}

namespace DevExpress.XtraGauges.Win.Gauges
{
    /// <summary>A gauge on a GaugeControl: its bounds, labels and how it draws itself.</summary>
    public abstract partial class GaugeBase : Component, IGauge, ISupportInitialize
    {
        internal GaugeControl Owner { get; set; }
        public string Name { get; set; }
        public Rectangle Bounds { get; set; }
        public DevExpress.XtraGauges.Win.Base.ElementCollection<DevExpress.XtraGauges.Win.Base.LabelComponent> Labels { get; }
        protected GaugeBase() { Labels = new DevExpress.XtraGauges.Win.Base.ElementCollection<DevExpress.XtraGauges.Win.Base.LabelComponent>(this); }
        public void BeginInit() { }
        public void EndInit() => Invalidate();
        internal void Invalidate()
        {
            var owner = Owner;
            if (owner == null || owner.IsDisposed) return;
            if (owner.InvokeRequired) owner.BeginInvoke(new Action(owner.Invalidate)); else owner.Invalidate();
        }

        /// <summary>The parts of this gauge by collection name, for the layout that is saved and restored.</summary>
        internal IEnumerable<KeyValuePair<string, System.Collections.IEnumerable>> Collections()
        {
            foreach (var p in GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
                if (p.GetIndexParameters().Length == 0 && p.PropertyType.IsGenericType && p.PropertyType.GetGenericTypeDefinition() == typeof(DevExpress.XtraGauges.Win.Base.ElementCollection<>))
                    yield return new KeyValuePair<string, System.Collections.IEnumerable>(p.Name, (System.Collections.IEnumerable)p.GetValue(this));
        }

        internal abstract void Paint(Graphics g, Rectangle bounds, Color foreColor);

        internal void PaintLabels(Graphics g, Rectangle bounds, Color foreColor, float top)
        {
            var texts = Labels.Select(l => l.Text).Where(t => !string.IsNullOrEmpty(t)).ToList();
            if (texts.Count == 0) return;
            using (var font = new Font(FontFamily.GenericSansSerif, Math.Max(6f, bounds.Height / 14f), GraphicsUnit.Pixel))
                TextRenderer.DrawText(g, string.Join(" ", texts), font, new Rectangle(bounds.X, (int)top, bounds.Width, bounds.Bottom - (int)top), foreColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.Top | TextFormatFlags.WordBreak);
        }

        internal static Color TextColor(ScaleBase scale, Color foreColor)
        {
            var brush = scale?.AppearanceTickmarkText.TextBrush;
            return brush == null || brush.BaseColor.IsEmpty || brush.BaseColor.A == 0 ? foreColor : brush.BaseColor;
        }
    }
}

namespace DevExpress.XtraGauges.Win.Gauges.Circular
{
    using DevExpress.XtraGauges.Win.Base;

    public partial class ArcScaleComponent : ArcScale { }

    /// <summary>A part drawn against an arc scale.</summary>
    public abstract partial class ArcScaleElement : GaugeElement
    {
        public ArcScale ArcScale { get; set; }
    }

    public partial class ArcScaleBackgroundLayerComponent : ArcScaleElement
    {
        public PointF2D ScaleCenterPos { get; set; }
        public BackgroundLayerShapeType ShapeType { get; set; }
        public SizeF Size { get; set; }
    }

    public partial class ArcScaleEffectLayerComponent : ArcScaleElement
    {
        public PointF2D ScaleCenterPos { get; set; }
        public OpacityShader Shader { get; set; }
        public EffectLayerShapeType ShapeType { get; set; }
        public SizeF Size { get; set; }
    }

    public partial class ArcScaleNeedleComponent : ArcScaleElement
    {
        public float StartOffset { get; set; }
        public float EndOffset { get; set; }
        public NeedleShapeType ShapeType { get; set; }
    }

    public partial class ArcScaleSpindleCapComponent : ArcScaleElement
    {
        public SpindleCapShapeType ShapeType { get; set; }
        public SizeF Size { get; set; }
    }

    public partial class ArcScaleRangeBarComponent : ArcScaleElement
    {
        public bool RoundedCaps { get; set; }
        public bool ShowBackground { get; set; }
        public float StartOffset { get; set; }
    }

    public partial class ArcScaleMarkerComponent : ArcScaleElement { }
    public partial class ArcScaleStateIndicatorComponent : ArcScaleElement { }

    /// <summary>A dial: its first scale's arc from StartAngle to EndAngle, a needle at the value, and the value below the center.</summary>
    public partial class CircularGauge : DevExpress.XtraGauges.Win.Gauges.GaugeBase
    {
        public CircularGauge()
        {
            Scales = new ElementCollection<ArcScaleComponent>(this);
            BackgroundLayers = new ElementCollection<ArcScaleBackgroundLayerComponent>(this);
            EffectLayers = new ElementCollection<ArcScaleEffectLayerComponent>(this);
            Needles = new ElementCollection<ArcScaleNeedleComponent>(this);
            SpindleCaps = new ElementCollection<ArcScaleSpindleCapComponent>(this);
            RangeBars = new ElementCollection<ArcScaleRangeBarComponent>(this);
            Markers = new ElementCollection<ArcScaleMarkerComponent>(this);
            Indicators = new ElementCollection<ArcScaleStateIndicatorComponent>(this);
            ImageIndicators = new ElementCollection<StateImageIndicatorComponent>(this);
            Images = new ElementCollection<ImageIndicatorComponent>(this);
        }
        public ElementCollection<ArcScaleComponent> Scales { get; }
        public ElementCollection<ArcScaleBackgroundLayerComponent> BackgroundLayers { get; }
        public ElementCollection<ArcScaleEffectLayerComponent> EffectLayers { get; }
        public ElementCollection<ArcScaleNeedleComponent> Needles { get; }
        public ElementCollection<ArcScaleSpindleCapComponent> SpindleCaps { get; }
        public ElementCollection<ArcScaleRangeBarComponent> RangeBars { get; }
        public ElementCollection<ArcScaleMarkerComponent> Markers { get; }
        public ElementCollection<ArcScaleStateIndicatorComponent> Indicators { get; }
        public ElementCollection<StateImageIndicatorComponent> ImageIndicators { get; }
        public ElementCollection<ImageIndicatorComponent> Images { get; }

        internal override void Paint(Graphics g, Rectangle bounds, Color foreColor)
        {
            var scale = Scales.FirstOrDefault();
            if (scale == null || bounds.Width < 4 || bounds.Height < 4) return;
            float size = Math.Min(bounds.Width, bounds.Height) - 8;
            var center = new PointF(bounds.X + bounds.Width / 2f, bounds.Y + bounds.Height / 2f);
            var arc = new RectangleF(center.X - size / 2, center.Y - size / 2, size, size);
            float sweep = scale.EndAngle - scale.StartAngle;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (var track = new Pen(Color.FromArgb(160, foreColor), Math.Max(2f, size / 20f)))
                g.DrawArc(track, arc, scale.StartAngle, sweep);
            using (var filled = new Pen(Color.SteelBlue, Math.Max(2f, size / 20f)))
                if (RangeBars.Count > 0 && sweep * scale.Percent != 0) g.DrawArc(filled, arc, scale.StartAngle, sweep * scale.Percent);
            double angle = (scale.StartAngle + sweep * scale.Percent) * Math.PI / 180.0;
            var tip = new PointF(center.X + (float)Math.Cos(angle) * size * 0.42f, center.Y + (float)Math.Sin(angle) * size * 0.42f);
            using (var needle = new Pen(Color.OrangeRed, Math.Max(2f, size / 40f)))
                g.DrawLine(needle, center, tip);
            using (var cap = new SolidBrush(foreColor))
                g.FillEllipse(cap, center.X - size / 30, center.Y - size / 30, size / 15, size / 15);
            using (var font = new Font(FontFamily.GenericSansSerif, Math.Max(6f, size / 8f), FontStyle.Bold, GraphicsUnit.Pixel))
                TextRenderer.DrawText(g, scale.ValueText(scale.MajorTickmark.FormatString), font, new Rectangle((int)arc.X, (int)(center.Y + size / 8), (int)arc.Width, (int)(size / 4)), TextColor(scale, foreColor), TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            PaintLabels(g, bounds, foreColor, center.Y + size * 0.38f);
        }
    }
}

namespace DevExpress.XtraGauges.Win.Gauges.Linear
{
    using DevExpress.XtraGauges.Win.Base;

    public partial class LinearScaleComponent : LinearScale { }

    public abstract partial class LinearScaleElement : GaugeElement
    {
        public LinearScale LinearScale { get; set; }
    }

    public partial class LinearScaleBackgroundLayerComponent : LinearScaleElement
    {
        public PointF2D ScaleStartPos { get; set; }
        public PointF2D ScaleEndPos { get; set; }
        public BackgroundLayerShapeType ShapeType { get; set; }
    }

    public partial class LinearScaleEffectLayerComponent : LinearScaleElement
    {
        public PointF2D ScaleStartPos { get; set; }
        public PointF2D ScaleEndPos { get; set; }
        public OpacityShader Shader { get; set; }
        public EffectLayerShapeType ShapeType { get; set; }
    }

    public partial class LinearScaleLevelComponent : LinearScaleElement
    {
        public LevelShapeSetType ShapeType { get; set; }
    }

    public partial class LinearScaleMarkerComponent : LinearScaleElement { }
    public partial class LinearScaleRangeBarComponent : LinearScaleElement { }
    public partial class LinearScaleStateIndicatorComponent : LinearScaleElement { }

    /// <summary>A bar: its first scale as a track, filled up to the value, with the value beside it.</summary>
    public partial class LinearGauge : DevExpress.XtraGauges.Win.Gauges.GaugeBase
    {
        public LinearGauge()
        {
            Scales = new ElementCollection<LinearScaleComponent>(this);
            BackgroundLayers = new ElementCollection<LinearScaleBackgroundLayerComponent>(this);
            EffectLayers = new ElementCollection<LinearScaleEffectLayerComponent>(this);
            Levels = new ElementCollection<LinearScaleLevelComponent>(this);
            Markers = new ElementCollection<LinearScaleMarkerComponent>(this);
            RangeBars = new ElementCollection<LinearScaleRangeBarComponent>(this);
            Indicators = new ElementCollection<LinearScaleStateIndicatorComponent>(this);
        }
        public ScaleOrientation Orientation { get; set; } = ScaleOrientation.Vertical;
        public ElementCollection<LinearScaleComponent> Scales { get; }
        public ElementCollection<LinearScaleBackgroundLayerComponent> BackgroundLayers { get; }
        public ElementCollection<LinearScaleEffectLayerComponent> EffectLayers { get; }
        public ElementCollection<LinearScaleLevelComponent> Levels { get; }
        public ElementCollection<LinearScaleMarkerComponent> Markers { get; }
        public ElementCollection<LinearScaleRangeBarComponent> RangeBars { get; }
        public ElementCollection<LinearScaleStateIndicatorComponent> Indicators { get; }

        internal override void Paint(Graphics g, Rectangle bounds, Color foreColor)
        {
            var scale = Scales.FirstOrDefault();
            if (scale == null || bounds.Width < 4 || bounds.Height < 4) return;
            bool vertical = Orientation == ScaleOrientation.Vertical;
            var textHeight = Math.Max(10, (vertical ? bounds.Height : bounds.Height) / 5);
            var track = vertical
                ? new Rectangle(bounds.X + bounds.Width / 2 - Math.Max(3, bounds.Width / 8), bounds.Y + 4, Math.Max(6, bounds.Width / 4), bounds.Height - textHeight - 8)
                : new Rectangle(bounds.X + 4, bounds.Y + bounds.Height / 2 - Math.Max(3, bounds.Height / 8) - textHeight / 2, bounds.Width - 8, Math.Max(6, bounds.Height / 4));
            using (var pen = new Pen(foreColor)) g.DrawRectangle(pen, track);
            var fill = vertical
                ? new Rectangle(track.X, track.Bottom - (int)(track.Height * scale.Percent), track.Width, (int)(track.Height * scale.Percent))
                : new Rectangle(track.X, track.Y, (int)(track.Width * scale.Percent), track.Height);
            using (var brush = new SolidBrush(Color.SteelBlue)) g.FillRectangle(brush, fill);
            using (var font = new Font(FontFamily.GenericSansSerif, Math.Max(6f, textHeight * 0.7f), FontStyle.Bold, GraphicsUnit.Pixel))
                TextRenderer.DrawText(g, scale.ValueText(scale.MajorTickmark.FormatString), font, new Rectangle(bounds.X, bounds.Bottom - textHeight - 2, bounds.Width, textHeight), TextColor(scale, foreColor), TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
    }
}

namespace DevExpress.XtraGauges.Win.Gauges.Digital
{
    using DevExpress.XtraGauges.Win.Base;

    public partial class DigitalBackgroundLayerComponent : GaugeElement
    {
        public PointF2D TopLeft { get; set; }
        public PointF2D BottomRight { get; set; }
        public DigitalBackgroundShapeSetType ShapeType { get; set; }
    }

    public partial class DigitalEffectLayerComponent : GaugeElement { }

    public partial class DigitalGauge : ISupportInitialize
    {
        ElementCollection<DigitalBackgroundLayerComponent> backgroundLayers;
        ElementCollection<DigitalEffectLayerComponent> effectLayers;
        ElementCollection<LabelComponent> labels;
        public ElementCollection<DigitalBackgroundLayerComponent> BackgroundLayers => backgroundLayers ?? (backgroundLayers = new ElementCollection<DigitalBackgroundLayerComponent>(this));
        public ElementCollection<DigitalEffectLayerComponent> EffectLayers => effectLayers ?? (effectLayers = new ElementCollection<DigitalEffectLayerComponent>(this));
        public ElementCollection<LabelComponent> Labels => labels ?? (labels = new ElementCollection<LabelComponent>(this));
        public void BeginInit() { }
        public void EndInit() => Owner?.Invalidate();
    }
}

namespace DevExpress.XtraGauges.Win.Gauges.State
{
    using DevExpress.XtraGauges.Win.Base;

    /// <summary>A state indicator: its states and the one shown.</summary>
    public partial class StateIndicatorComponent : GaugeElement
    {
        int stateIndex;
        public StateIndicatorComponent() { States = new ElementCollection<IIndicatorState>(this); }
        public PointF2D Center { get; set; }
        public SizeF Size { get; set; }
        public ElementCollection<IIndicatorState> States { get; }
        public int StateIndex { get { return stateIndex; } set { stateIndex = value; Invalidate(); } }
    }

    /// <summary>Shows its indicator's current state as a colored disc with the state's name.</summary>
    public partial class StateIndicatorGauge : DevExpress.XtraGauges.Win.Gauges.GaugeBase
    {
        static readonly Color[] Palette = { Color.Gray, Color.Red, Color.Gold, Color.LimeGreen, Color.DodgerBlue, Color.Orange, Color.MediumPurple };
        public StateIndicatorGauge() { Indicators = new ElementCollection<StateIndicatorComponent>(this); }
        public ElementCollection<StateIndicatorComponent> Indicators { get; }

        internal override void Paint(Graphics g, Rectangle bounds, Color foreColor)
        {
            var indicator = Indicators.FirstOrDefault();
            if (indicator == null || bounds.Width < 4 || bounds.Height < 4) return;
            int index = indicator.StateIndex;
            var state = index >= 0 && index < indicator.States.Count ? indicator.States[index] : null;
            float size = Math.Min(bounds.Width, bounds.Height) - 4;
            var disc = new RectangleF(bounds.X + (bounds.Width - size) / 2, bounds.Y + (bounds.Height - size) / 2, size, size);
            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (var brush = new SolidBrush(Palette[Math.Abs(index) % Palette.Length])) g.FillEllipse(brush, disc);
            using (var font = new Font(FontFamily.GenericSansSerif, Math.Max(6f, size / 5f), FontStyle.Bold, GraphicsUnit.Pixel))
                TextRenderer.DrawText(g, state?.Name ?? string.Empty, font, Rectangle.Round(disc), Color.Black, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
    }
}

namespace DevExpress.XtraGauges.Win
{
    public partial class GaugeColorScheme
    {
        public Color Color { get; set; }
        public DevExpress.XtraGauges.Core.Base.TargetElement TargetElements { get; set; }
    }

    public partial class GaugeCollection
    {
        partial void Attach(object item) { if (item is DevExpress.XtraGauges.Win.Gauges.GaugeBase gauge) gauge.Owner = owner; }
    }

    public partial class GaugeControl
    {
        public GaugeColorScheme ColorScheme { get; } = new GaugeColorScheme();

        partial void PaintGauges(PaintEventArgs e)
        {
            foreach (var gauge in Gauges.OfType<DevExpress.XtraGauges.Win.Gauges.GaugeBase>())
                gauge.Paint(e.Graphics, ClientRectangle, ForeColor);
            // A digital gauge's background layers: a dark panel behind its digits.
            foreach (var gauge in Gauges.OfType<DevExpress.XtraGauges.Win.Gauges.Digital.DigitalGauge>().Where(g => g.BackgroundLayers.Count > 0))
                using (var back = new SolidBrush(Color.FromArgb(48, 48, 48))) e.Graphics.FillRectangle(back, Rectangle.Inflate(ClientRectangle, -6, -6));
        }

        /// <summary>Writes the gauges' parts and their plain settings (numbers, texts, flags, choices, points, sizes) as XML.</summary>
        public void SaveLayoutToStream(Stream stream)
        {
            var root = new XElement("Gauges");
            foreach (var gauge in Gauges.OfType<DevExpress.XtraGauges.Win.Gauges.GaugeBase>())
            {
                var g = new XElement("Gauge", new XAttribute("Name", gauge.Name ?? string.Empty), Settings(gauge));
                foreach (var collection in gauge.Collections())
                    foreach (var element in collection.Value.OfType<DevExpress.XtraGauges.Win.Base.GaugeElement>())
                        g.Add(new XElement("Element", new XAttribute("Collection", collection.Key), new XAttribute("Name", element.Name ?? string.Empty), Settings(element)));
                root.Add(g);
            }
            root.Save(stream);
        }

        /// <summary>Reads what SaveLayoutToStream wrote back into the gauges and parts of the same names.</summary>
        public void RestoreLayoutFromStream(Stream stream)
        {
            var root = XElement.Load(stream);
            foreach (var g in root.Elements("Gauge"))
            {
                var gauge = Gauges.OfType<DevExpress.XtraGauges.Win.Gauges.GaugeBase>().FirstOrDefault(x => (x.Name ?? string.Empty) == (string)g.Attribute("Name"));
                if (gauge == null) continue;
                Apply(gauge, g);
                var collections = gauge.Collections().ToDictionary(c => c.Key, c => c.Value);
                foreach (var e in g.Elements("Element"))
                {
                    System.Collections.IEnumerable collection;
                    if (!collections.TryGetValue((string)e.Attribute("Collection"), out collection)) continue;
                    var element = collection.OfType<DevExpress.XtraGauges.Win.Base.GaugeElement>().FirstOrDefault(x => (x.Name ?? string.Empty) == (string)e.Attribute("Name"));
                    if (element != null) Apply(element, e);
                }
            }
            Invalidate();
        }

        static bool Plain(Type t) => t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(PointF2D) || t == typeof(SizeF) || t == typeof(Rectangle);

        static IEnumerable<XElement> Settings(object item)
        {
            foreach (var p in item.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
                if (p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0 && Plain(p.PropertyType) && p.Name != "Name" && p.DeclaringType != typeof(Component))
                {
                    var value = p.GetValue(item);
                    if (value != null) yield return new XElement("Set", new XAttribute("Property", p.Name), ToText(value));
                }
        }

        static void Apply(object item, XElement settings)
        {
            foreach (var s in settings.Elements("Set"))
            {
                var p = item.GetType().GetProperty((string)s.Attribute("Property"));
                if (p == null || !p.CanWrite || !Plain(p.PropertyType)) continue;
                p.SetValue(item, FromText(p.PropertyType, s.Value));
            }
        }

        static string ToText(object value)
        {
            if (value is SizeF size) return size.Width.ToString(CultureInfo.InvariantCulture) + ";" + size.Height.ToString(CultureInfo.InvariantCulture);
            if (value is Rectangle r) return string.Join(";", r.X, r.Y, r.Width, r.Height);
            return Convert.ToString(value, CultureInfo.InvariantCulture);
        }

        static object FromText(Type type, string text)
        {
            if (type == typeof(PointF2D)) return PointF2D.Parse(text);
            var parts = text.Split(';');
            if (type == typeof(SizeF)) return new SizeF(float.Parse(parts[0], CultureInfo.InvariantCulture), float.Parse(parts[1], CultureInfo.InvariantCulture));
            if (type == typeof(Rectangle)) return new Rectangle(int.Parse(parts[0]), int.Parse(parts[1]), int.Parse(parts[2]), int.Parse(parts[3]));
            if (type.IsEnum) return Enum.Parse(type, text);
            return Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
        }
    }
}

namespace DevExpress.XtraGauges.Core
{
    /// <summary>The style dialog of a gauge: its settings in a property grid.</summary>
    public static partial class StyleChooser
    {
        public static DialogResult Show(object gauge)
        {
            using (var form = new Form { Text = "Style", Width = 420, Height = 480, StartPosition = FormStartPosition.CenterParent })
            {
                var grid = new PropertyGrid { Dock = DockStyle.Fill, SelectedObject = gauge };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
                form.Controls.Add(grid);
                form.Controls.Add(ok);
                form.AcceptButton = ok;
                var result = form.ShowDialog();
                (gauge as DevExpress.XtraGauges.Win.Gauges.GaugeBase)?.Invalidate();
                return result;
            }
        }
    }
}

namespace DevExpress.XtraGauges.Win.Wizard
{
    using DevExpress.XtraGauges.Win.Gauges;

    /// <summary>The designer's frame: the page list and the page shown.</summary>
    public partial class GaugeDesignerControl : UserControl
    {
        internal readonly ListBox PageList = new ListBox { Dock = DockStyle.Left, Width = 160, IntegralHeight = false };
        internal readonly Panel PageHost = new Panel { Dock = DockStyle.Fill };
        public GaugeDesignerControl()
        {
            Controls.Add(PageHost);
            Controls.Add(PageList);
            PageList.SelectedIndexChanged += (s, e) => ShowPage(PageList.SelectedItem as BaseGaugeDesignerPage);
        }
        internal void ShowPage(BaseGaugeDesignerPage page)
        {
            PageHost.Controls.Clear();
            if (page == null) return;
            page.Dock = DockStyle.Fill;
            PageHost.Controls.Add(page);
        }
    }

    /// <summary>A page of the gauge designer: its place (group, index), caption and the steps the designer runs on it.</summary>
    public abstract partial class BaseGaugeDesignerPage : DevExpress.XtraEditors.XtraUserControl
    {
        protected BaseGaugeDesignerPage(int group, int index, string caption, Image image)
        {
            Group = group; Index = index; Caption = caption; Image = image;
        }
        public int Group { get; }
        public int Index { get; }
        public string Caption { get; }
        public Image Image { get; }
        public override string ToString() => Caption;
        protected abstract void ApplyChanges();
        protected abstract bool IsAllowed { get; }
        protected abstract bool IsHidden { get; }
        protected abstract bool IsModified { get; }
        protected abstract void LayoutChanged();
        protected abstract void OnCreate();
        protected abstract void OnDispose();
        protected abstract void OnSetDesignerControl(GaugeDesignerControl designer);
        internal bool Shown => IsAllowed && !IsHidden;
        internal void Create(GaugeDesignerControl designer) { OnSetDesignerControl(designer); OnCreate(); LayoutChanged(); }
        internal void Apply() { if (IsModified) ApplyChanges(); }
        internal void Release() => OnDispose();
    }

    /// <summary>A page listing the gauge's parts of one kind, each part's settings in a property grid.</summary>
    public partial class PrimitiveCustomizationDesignerPage<T> : BaseGaugeDesignerPage
    {
        readonly PropertyGrid grid = new PropertyGrid { Dock = DockStyle.Fill };
        readonly ListBox list = new ListBox { Dock = DockStyle.Top, Height = 90, IntegralHeight = false };
        public PrimitiveCustomizationDesignerPage(int group, string caption, T[] primitives, IGauge gauge) : this(group, caption, null, primitives, gauge) { }
        public PrimitiveCustomizationDesignerPage(int group, string caption, Image image, T[] primitives, IGauge gauge) : base(group, 0, caption, image)
        {
            Primitives = primitives ?? new T[0];
            Gauge = gauge;
            Controls.Add(grid);
            Controls.Add(list);
            foreach (var p in Primitives) list.Items.Add(p);
            list.SelectedIndexChanged += (s, e) => grid.SelectedObject = list.SelectedItem;
            grid.PropertyValueChanged += (s, e) => (Gauge as GaugeBase)?.Invalidate();
            if (list.Items.Count > 0) list.SelectedIndex = 0;
        }
        public T[] Primitives { get; }
        public IGauge Gauge { get; }
        protected override void ApplyChanges() => (Gauge as GaugeBase)?.Invalidate();
        protected override bool IsAllowed => true;
        protected override bool IsHidden => Primitives.Length == 0;
        protected override bool IsModified => true;
        protected override void LayoutChanged() { }
        protected override void OnCreate() { }
        protected override void OnDispose() { }
        protected override void OnSetDesignerControl(GaugeDesignerControl designer) { }
    }

    /// <summary>The first page: the gauge itself in a property grid.</summary>
    public partial class GaugeOverviewDesignerPage : BaseGaugeDesignerPage
    {
        readonly PropertyGrid grid = new PropertyGrid { Dock = DockStyle.Fill };
        public GaugeOverviewDesignerPage(string caption) : base(0, 0, caption, null) { Controls.Add(grid); }
        protected override void ApplyChanges() { }
        protected override bool IsAllowed => true;
        protected override bool IsHidden => false;
        protected override bool IsModified => false;
        protected override void LayoutChanged() { }
        protected override void OnCreate() { }
        protected override void OnDispose() { }
        protected override void OnSetDesignerControl(GaugeDesignerControl designer) { grid.SelectedObject = designer.FindForm() is GaugeDesignerForm f ? f.Gauge : null; }
    }

    public partial class CircularGaugeOverviewDesignerPage : GaugeOverviewDesignerPage { public CircularGaugeOverviewDesignerPage(string caption) : base(caption) { } }
    public partial class LinearGaugeOverviewDesignerPage : GaugeOverviewDesignerPage { public LinearGaugeOverviewDesignerPage(string caption) : base(caption) { } }
    public partial class DigitalGaugeOverviewDesignerPage : GaugeOverviewDesignerPage { public DigitalGaugeOverviewDesignerPage(string caption) : base(caption) { } }
    public partial class StateIndicatorGaugeOverviewDesignerPage : GaugeOverviewDesignerPage { public StateIndicatorGaugeOverviewDesignerPage(string caption) : base(caption) { } }

    /// <summary>The gauge designer: its pages in a list; OK applies every page's changes.</summary>
    public partial class GaugeDesignerForm : DevExpress.XtraEditors.XtraForm
    {
        readonly GaugeDesignerControl designer = new GaugeDesignerControl { Dock = DockStyle.Fill };
        BaseGaugeDesignerPage[] pages = new BaseGaugeDesignerPage[0];

        public GaugeDesignerForm(IGauge gauge)
        {
            Gauge = gauge;
            Text = gauge?.Name;
            Width = 640; Height = 480;
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 34 };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            buttons.Controls.Add(cancel);
            buttons.Controls.Add(ok);
            AcceptButton = ok; CancelButton = cancel;
            Controls.Add(designer);
            Controls.Add(buttons);
            FormClosing += (s, e) => { if (DialogResult == DialogResult.OK) foreach (var p in pages) p?.Apply(); };
        }

        public IGauge Gauge { get; }

        public BaseGaugeDesignerPage[] Pages
        {
            get { return pages; }
            set
            {
                pages = value ?? new BaseGaugeDesignerPage[0];
                designer.PageList.Items.Clear();
                foreach (var p in pages.Where(p => p != null))
                {
                    p.Create(designer);
                    if (p.Shown) designer.PageList.Items.Add(p);
                }
                if (designer.PageList.Items.Count > 0) designer.PageList.SelectedIndex = 0;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) foreach (var p in pages) p?.Release();
            base.Dispose(disposing);
        }
    }
}
