// Stand-in for ThinkGeo MapSuite's symbols, renderers and their collections (namespace MapSuite):
// each holds what it is given (pens, brushes, fonts, bitmaps, field names, values) and nothing more.
using System.Collections.ObjectModel;
using System.Drawing;

namespace MapSuite
{
    public enum PointStyleEnum { Circle, Dot, FourPointedStar, Square, Triangle, X, ArrowUp }

    public abstract class BaseSymbol
    {
        public string Key { get; set; }
        public string Name { get; set; }
        public StyleType Style { get; set; }
        public float XOffset { get; set; }
        public float YOffset { get; set; }
    }

    public class AreaSymbol : BaseSymbol
    {
        public Pen Pen { get; set; }
        public Brush Brush { get; set; }
        public AreaSymbol() { }
        public AreaSymbol(Brush brush) { Brush = brush; }
        public AreaSymbol(Pen pen, Brush brush) { Pen = pen; Brush = brush; }
    }

    public class LineSymbol : BaseSymbol
    {
        public Pen Pen { get; set; }
        public LineSymbol(Pen pen) { Pen = pen; }
    }

    /// <summary>A point drawn as a style shape, a bitmap or a font glyph; Size in pixels.</summary>
    public class PointSymbol : BaseSymbol
    {
        public PointStyleEnum PointStyle { get; set; }
        public Pen Pen { get; set; }
        public Brush Brush { get; set; }
        public float Size { get; set; }
        public float Rotation { get; set; }
        public Bitmap BitMap { get; set; }
        public Font Font { get; set; }
        public int CharacterIndex { get; set; }
        public PointSymbol() { }
        public PointSymbol(PointStyleEnum style) { PointStyle = style; }
        public PointSymbol(Bitmap bitmap) { BitMap = bitmap; }
        public PointSymbol(PointStyleEnum style, Brush brush, float size) { PointStyle = style; Brush = brush; Size = size; }
        public PointSymbol(PointStyleEnum style, Pen pen, Brush brush, float size) : this(style, brush, size) { Pen = pen; }
        public PointSymbol(PointStyleEnum style, Pen pen, Brush brush, float size, float xOffset, float yOffset, float rotation)
            : this(style, pen, brush, size) { XOffset = xOffset; YOffset = yOffset; Rotation = rotation; }
        public PointSymbol(Font font, int characterIndex, float xOffset, float yOffset, float rotation)
        { Font = font; CharacterIndex = characterIndex; XOffset = xOffset; YOffset = yOffset; Rotation = rotation; }
    }

    public class TextSymbol
    {
        public Font Font { get; set; }
        public Brush Brush { get; set; }
        public float XOffset { get; set; }
        public float YOffset { get; set; }
        public bool HasMask { get; set; }
        public AreaSymbol Mask { get; set; }
        public Pen HaloPen { get; set; }
        public TextSymbol() { }
        public TextSymbol(Font font, Brush brush) { Font = font; Brush = brush; }
        public TextSymbol(Font font, Brush brush, float xOffset, float yOffset) : this(font, brush) { XOffset = xOffset; YOffset = yOffset; }
    }

    public class SymbolCollection : Collection<BaseSymbol> { }
    public class TextSymbolCollection : Collection<TextSymbol> { }

    public class SymbolRenderer
    {
        public SymbolCollection Symbols { get; } = new SymbolCollection();
        public SymbolRenderer() { }
        public SymbolRenderer(BaseSymbol symbol) { Symbols.Add(symbol); }
        public SymbolRenderer(SymbolCollection symbols) { Symbols = symbols; }
    }

    public class SymbolRendererCollection : Collection<SymbolRenderer> { }

    /// <summary>Picks the symbols of the Value whose text equals the record's FieldName value.</summary>
    public class SymbolValueRenderer : SymbolRenderer
    {
        /// <summary>
        /// MapSuite uses renderer fields and values to choose symbols and labels when it draws a
        /// layer. In this stub no code reads FieldName, Values, ClassBreaks, TypeFieldName or the
        /// icon length limits, so no value matching or class-break picking ever takes place.
        /// </summary>
        public string FieldName { get; }
        public SymbolValueCollection Values { get; }
        public SymbolValueRenderer(string fieldName, SymbolValueCollection values) { FieldName = fieldName; Values = values; }

        public class Value
        {
            public string FieldValue { get; }
            public SymbolCollection Symbols { get; } = new SymbolCollection();
            public string Caption { get; }
            public Value(string fieldValue, SymbolCollection symbols, string caption) { FieldValue = fieldValue; Symbols = symbols; Caption = caption; }
            public Value(string fieldValue, BaseSymbol symbol, string caption) { FieldValue = fieldValue; Symbols.Add(symbol); Caption = caption; }
            public Value(string fieldValue, BaseSymbol symbol) : this(fieldValue, symbol, "") { }
        }
    }

    public class SymbolValueCollection : Collection<SymbolValueRenderer.Value> { }

    /// <summary>Picks the symbol of the class break the record's numeric FieldName value falls under.</summary>
    public class SymbolClassBreakRenderer : SymbolRenderer
    {
        public string FieldName { get; }
        public SymbolClassBreakCollection ClassBreaks { get; }
        public SymbolClassBreakRenderer(string fieldName, SymbolClassBreakCollection classBreaks) { FieldName = fieldName; ClassBreaks = classBreaks; }

        public class ClassBreak
        {
            public double Value { get; }
            public AreaSymbol Symbol { get; }
            public bool Active { get; set; }
            public ClassBreak(double value, AreaSymbol symbol) { Value = value; Symbol = symbol; }
        }

        /// <summary>The last break, with the symbol for values above it.</summary>
        public class ClassBreakCap : ClassBreak
        {
            public AreaSymbol CapSymbol { get; }
            public ClassBreakCap(double value, AreaSymbol symbol, AreaSymbol capSymbol) : base(value, symbol) { CapSymbol = capSymbol; }
        }
    }

    public class SymbolClassBreakCollection : Collection<SymbolClassBreakRenderer.ClassBreak> { }

    /// <summary>Labels each record with TextFieldName, a field name or a template of [field] names.</summary>
    public class LabelRenderer
    {
        public string TextFieldName { get; set; }
        public TextSymbolCollection Symbols { get; } = new TextSymbolCollection();
        public bool Active { get; set; } = true;
        public LabelRenderer() { }
        public LabelRenderer(string textFieldName, TextSymbol symbol) { TextFieldName = textFieldName; Symbols.Add(symbol); }
        public LabelRenderer(string textFieldName, TextSymbolCollection symbols) { TextFieldName = textFieldName; Symbols = symbols; }
    }

    public class LabelRendererCollection : Collection<LabelRenderer> { }

    /// <summary>Labels with the text symbols of the LabelValue matching the record's value field (not kept).</summary>
    public class LabelValueRenderer : LabelRenderer
    {
        public LabelValueCollection Values { get; }
        public LabelValueRenderer(string valueFieldName, string textFieldName, LabelValueCollection values)
        { TextFieldName = textFieldName; Values = values; }

        public class LabelValue
        {
            public string FieldValue { get; }
            public TextSymbolCollection Symbols { get; } = new TextSymbolCollection();
            public string Caption { get; }
            public LabelValue(string fieldValue, TextSymbolCollection symbols, string caption) { FieldValue = fieldValue; Symbols = symbols; Caption = caption; }
            public LabelValue(string fieldValue, TextSymbolCollection symbols) : this(fieldValue, symbols, "") { }
            public LabelValue(string fieldValue, TextSymbol symbol, string caption) { FieldValue = fieldValue; Symbols.Add(symbol); Caption = caption; }
            public LabelValue(string fieldValue, TextSymbol symbol) : this(fieldValue, symbol, "") { }
        }
    }

    public class LabelValueCollection : Collection<LabelValueRenderer.LabelValue> { }

    /// <summary>Labels drawn over an icon (road shields).</summary>
    public class IconRenderer : LabelRenderer
    {
        public Bitmap Icon { get; }
        public IconRenderer(string textFieldName, TextSymbolCollection symbols, Bitmap icon) : base(textFieldName, symbols) { Icon = icon; }
    }

    /// <summary>Picks the icon of the IconValue matching the record's TypeFieldName value.</summary>
    public class IconValueRenderer : LabelRenderer
    {
        public string TypeFieldName { get; }
        public IconValueCollection Values { get; }
        public IconValueRenderer(string typeFieldName, string textFieldName, IconValueCollection values)
        { TypeFieldName = typeFieldName; TextFieldName = textFieldName; Values = values; }

        public class IconValue
        {
            public string FieldValue { get; }
            public Bitmap Icon { get; }
            public TextSymbolCollection Symbols { get; } = new TextSymbolCollection();
            /// <summary>Label text lengths this icon serves.</summary>
            public int TextFieldValueStringLengthMin { get; set; }
            public int TextFieldValueStringLengthMax { get; set; }
            public IconValue(string fieldValue, Bitmap icon, TextSymbolCollection symbols) { FieldValue = fieldValue; Icon = icon; Symbols = symbols; }
            public IconValue(string fieldValue, Bitmap icon, TextSymbol symbol) { FieldValue = fieldValue; Icon = icon; Symbols.Add(symbol); }
        }
    }

    public class IconValueCollection : Collection<IconValueRenderer.IconValue> { }
}
