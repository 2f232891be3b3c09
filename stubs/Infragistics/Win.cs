// Stand-in for the commercial UI component library's shared part (namespace Infragistics.Win):
// appearances, font data and the small enums the tree and grid share, built on WinForms.
// Only the members the plug-in calls; a look is stored and applied where WinForms can.
using System;
using System.Collections;
using System.Drawing;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum TextTrimming { EllipsisWord }
    public enum UIElementBorderStyle { RaisedSoft }
    public enum HAlign { Left, Center }
    public enum VAlign { Middle }
    public enum ImageBackgroundStyle { Centered }
    public enum GradientStyle { Vertical }
    public enum Alpha { Transparent }
    [Flags] public enum SpecialKeys { Alt = 1, Ctrl = 2, AltCtrl = 3 }

    /// <summary>Font settings as the designer writes them ("True"/"False"/"Default" strings).</summary>
    public class FontData
    {
        public string BoldAsString { get; set; }
        public string ItalicAsString { get; set; }
        public string StrikeoutAsString { get; set; }
        public string UnderlineAsString { get; set; }
        public string Name { get; set; }
        public float SizeInPoints { get; set; }

        Font m_font, m_base;

        /// <summary>The font these settings make over baseFont, or null when nothing is set.</summary>
        internal Font ToFont(Font baseFont)
        {
            if (m_base == baseFont) return m_font;
            m_base = baseFont;
            return m_font = MakeFont(baseFont);
        }

        Font MakeFont(Font baseFont)
        {
            FontStyle style = (Is(BoldAsString) ? FontStyle.Bold : 0) | (Is(ItalicAsString) ? FontStyle.Italic : 0)
                | (Is(StrikeoutAsString) ? FontStyle.Strikeout : 0) | (Is(UnderlineAsString) ? FontStyle.Underline : 0);
            if (style == FontStyle.Regular && string.IsNullOrEmpty(Name) && SizeInPoints <= 0)
                return null;
            return new Font(string.IsNullOrEmpty(Name) ? baseFont.FontFamily.Name : Name,
                SizeInPoints > 0 ? SizeInPoints : baseFont.SizeInPoints, style);
        }

        static bool Is(string s) { return string.Equals(s, "True", StringComparison.OrdinalIgnoreCase); }
    }

    /// <summary>A set of look settings; Changed tells the controls that show it.</summary>
    public class Appearance
    {
        Color m_back, m_fore;
        object m_image;
        short m_alpha;
        readonly FontData m_font = new FontData();

        public Appearance() { }
        public Appearance(string key, int id) { Key = key; }

        internal event EventHandler Changed;
        void Fire() { if (Changed != null) Changed(this, EventArgs.Empty); }

        public string Key { get; set; }
        public FontData FontData { get { return m_font; } }
        public Color BackColor { get { return m_back; } set { m_back = value; Fire(); } }
        public Color ForeColor { get { return m_fore; } set { m_fore = value; Fire(); } }
        /// <summary>An image, or an index into the control's ImageList.</summary>
        public object Image { get { return m_image; } set { m_image = value; Fire(); } }
        /// <summary>0 means not set; the tree draws text grey while a level below 255 is set.</summary>
        public short AlphaLevel { get { return m_alpha; } set { m_alpha = value; Fire(); } }
        public void ResetAlphaLevel() { AlphaLevel = 0; }

        public Color BackColor2 { get; set; }
        public Color BackColorDisabled { get; set; }
        public Color BackColorDisabled2 { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public ImageBackgroundStyle ImageBackgroundStyle { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public Alpha ThemedElementAlpha { get; set; }
    }

    /// <summary>The control's named appearances, looked up by key.</summary>
    public class AppearancesCollection
    {
        readonly ArrayList m_list = new ArrayList();
        public void Add(Appearance appearance) { m_list.Add(appearance); }
        public Appearance this[string key]
        {
            get
            {
                foreach (Appearance a in m_list)
                    if (a.Key == key) return a;
                throw new ArgumentException("No appearance with key " + key);
            }
        }
    }

    /// <summary>The editor of a cell: Value is what the user has typed so far.</summary>
    public class EmbeddableEditorBase
    {
        readonly object m_value;
        internal EmbeddableEditorBase(object value) { m_value = value; }
        public object Value { get { return m_value; } }
    }
}
