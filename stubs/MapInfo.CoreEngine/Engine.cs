// Stand-in for MapInfo MapXtreme's engine (MapInfo.Engine, .Data, .Geometry, .Mapping, .Styles, .Tools): a plain map engine; tables of features live in memory, nothing is drawn and no server is queried.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using MapInfo.Data;
using MapInfo.Geometry;
using MapInfo.Styles;

namespace MapInfo.Engine
{
    public static class Session
    {
        private static readonly ISession current = new ISession();
        public static ISession Current { get { return current; } }
    }

    public class ISession
    {
        internal ISession()
        {
            Catalog = new Catalog();
            CoordSysFactory = new CoordSysFactory();
            Selections = new Selections();
            StyleRepository = new StyleRepository();
            TableSearchPath = new SearchPath();
        }

        public Catalog Catalog { get; private set; }
        public CoordSysFactory CoordSysFactory { get; private set; }
        public Selections Selections { get; private set; }
        public StyleRepository StyleRepository { get; private set; }
        public SearchPath TableSearchPath { get; private set; }
    }

    public class SearchPath
    {
        public string Path { get; set; }
    }

    public class StyleRepository
    {
        private readonly BitmapPointStyleRepository bitmaps = new BitmapPointStyleRepository();
        public BitmapPointStyleRepository BitmapPointStyleRepository { get { return bitmaps; } }
    }

    /// <summary>The folder the point bitmaps are taken from.</summary>
    public class BitmapPointStyleRepository
    {
        public string Folder { get; private set; }
        /// <summary>
        /// Only records the folder here; MapXtreme's Reload reads the point bitmaps found in that
        /// folder into the repository.
        /// </summary>
        public void Reload(string folder) { Folder = folder; }
    }

    public class Selections
    {
        private readonly Selection defaultSelection = new Selection();
        public Selection DefaultSelection { get { return defaultSelection; } }
    }

    /// <summary>The selected features per table (nothing selects on a map that is not drawn: empty until added to).</summary>
    public class Selection
    {
        private readonly Dictionary<Table, ResultSet> sets = new Dictionary<Table, ResultSet>();
        public IResultSetFeatureCollection this[Table table]
        {
            get
            {
                ResultSet set;
                if (table == null) return null;
                if (!sets.TryGetValue(table, out set)) sets[table] = set = new ResultSet(new List<Feature>());
                return set;
            }
        }
    }
}

namespace MapInfo.Data
{
    public enum ServerToolkit { Odbc, Oci, Spatialware }
    public enum StyleType { None, NamedStyle, MapBasicString }

    public class Column
    {
        internal Column(string alias, Type type) { Alias = alias; DataType = type; }
        public string Alias { get; private set; }
        internal Type DataType { get; private set; }
    }

    public class Columns : IEnumerable<Column>
    {
        private readonly List<Column> list = new List<Column>();
        public int Count { get { return list.Count; } }
        public void Add(Column column) { list.Add(column); }
        public IEnumerator<Column> GetEnumerator() { return list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public static class ColumnFactory
    {
        public static Column CreateStyleColumn() { return new Column("MI_Style", typeof(Style)); }
        /// <summary>
        /// The length argument is ignored here, while MapXtreme uses it as the column's maximum
        /// string width.
        /// </summary>
        public static Column CreateStringColumn(string alias, int length) { return new Column(alias, typeof(string)); }
        public static Column CreateDoubleColumn(string alias) { return new Column(alias, typeof(double)); }
        /// <summary>
        /// The coordinate system argument is ignored here, while MapXtreme gives the geometry
        /// column that coordinate system.
        /// </summary>
        public static Column CreateFeatureGeometryColumn(CoordSys coordSys) { return new Column("obj", typeof(FeatureGeometry)); }
    }

    public abstract class TableInfo
    {
        private readonly Columns columns = new Columns();
        protected TableInfo(string alias) { Alias = alias; }
        public string Alias { get; private set; }
        public Columns Columns { get { return columns; } }
    }

    public class TableInfoMemTable : TableInfo, IDisposable
    {
        public TableInfoMemTable(string alias) : base(alias) { }
        public void Dispose() { }
    }

    /// <summary>A table from a database server; the stand-in opens it empty (it runs no query).</summary>
    public class TableInfoServer : TableInfo
    {
        public TableInfoServer(string alias) : base(alias) { }
        public string ConnectString { get; set; }
        public string Query { get; set; }
        public ServerToolkit Toolkit { get; set; }
    }

    public class SpatialSchemaXY
    {
        public CoordSys CoordSys { get; set; }
        public Style DefaultStyle { get; set; }
        public string NullPoint { get; set; }
        public string StyleColumn { get; set; }
        public StyleType StyleType { get; set; }
        public string XColumn { get; set; }
        public string YColumn { get; set; }
    }

    /// <summary>A row of a table: its geometry, its style and its column values by name (case-insensitive).</summary>
    public class Feature
    {
        private readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        public Feature(Columns columns)
        {
            foreach (var c in columns) values[c.Alias] = null;
        }

        public FeatureGeometry Geometry { get; set; }
        public Style Style { get; set; }

        public object this[string column]
        {
            get
            {
                object v;
                if (!values.TryGetValue(column, out v)) throw new ArgumentException("No column " + column + ".");
                return v;
            }
            set
            {
                if (!values.ContainsKey(column)) throw new ArgumentException("No column " + column + ".");
                values[column] = value;
            }
        }
    }

    public interface IResultSetFeatureCollection : IEnumerable<Feature>
    {
        int Count { get; }
    }

    internal class ResultSet : IResultSetFeatureCollection
    {
        private readonly List<Feature> features;
        internal ResultSet(List<Feature> features) { this.features = features; }
        public int Count { get { return features.Count; } }
        public IEnumerator<Feature> GetEnumerator() { return features.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>An open table: its features in memory.</summary>
    public class Table
    {
        internal readonly List<Feature> Features = new List<Feature>();
        private readonly Catalog catalog;

        internal Table(Catalog catalog, TableInfo info) { this.catalog = catalog; TableInfo = info; }

        public TableInfo TableInfo { get; private set; }
        public string Alias { get { return TableInfo.Alias; } }
        public void InsertFeature(Feature feature) { Features.Add(feature); }
        public void DeleteFeature(Feature feature) { Features.Remove(feature); }
        /// <summary>
        /// Does nothing here, whereas MapXtreme reloads the table's rows from its source.
        /// </summary>
        public void Refresh() { }
        public void Close() { catalog.Remove(this); }
    }

    /// <summary>A where clause: column = 'text' conditions joined by AND.</summary>
    public class SearchInfo
    {
        internal SearchInfo(string where) { Where = where; }
        internal string Where { get; private set; }

        internal bool Matches(Feature f)
        {
            // Only conditions of the form column = 'text' joined by AND are understood, and
            // anything else throws NotSupportedException. MapXtreme's SearchWhere accepts general
            // expressions. Each value is compared as text, ordinally: for instance, unit = 'A1'
            // matches a feature whose unit value prints as "A1" but not one that prints as "a1".
            foreach (var part in Regex.Split(Where, @"\s+and\s+", RegexOptions.IgnoreCase))
            {
                var m = Regex.Match(part, @"^\s*(\w+)\s*=\s*'((?:[^']|'')*)'\s*$");
                if (!m.Success) throw new NotSupportedException("Unsupported where clause: " + Where);
                var v = f[m.Groups[1].Value];
                if (!string.Equals(v == null ? "" : v.ToString(), m.Groups[2].Value.Replace("''", "'"), StringComparison.Ordinal)) return false;
            }
            return true;
        }
    }

    public static class SearchInfoFactory
    {
        public static SearchInfo SearchWhere(string where) { return new SearchInfo(where); }
    }

    /// <summary>The open tables by alias.</summary>
    public class Catalog
    {
        private readonly Dictionary<string, Table> tables = new Dictionary<string, Table>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Makes a new, empty in-memory table without reading any file or server, unlike
        /// MapXtreme's OpenTable, which loads the table's data from its source.
        /// </summary>
        public Table OpenTable(TableInfo info) { return CreateTable(info); }

        public Table CreateTable(TableInfo info)
        {
            if (tables.ContainsKey(info.Alias)) throw new InvalidOperationException("Table " + info.Alias + " is already open.");
            var t = new Table(this, info);
            tables[info.Alias] = t;
            return t;
        }

        public Table GetTable(string alias)
        {
            Table t;
            return tables.TryGetValue(alias, out t) ? t : null;
        }

        public void CloseAll() { tables.Clear(); }

        /// <summary>The first feature of the table that matches, or null.</summary>
        public Feature SearchForFeature(string alias, SearchInfo search)
        {
            var t = GetTable(alias);
            if (t == null) throw new ArgumentException("No open table " + alias + ".");
            return t.Features.FirstOrDefault(search.Matches);
        }

        internal void Remove(Table t) { if (GetTable(t.Alias) == t) tables.Remove(t.Alias); }
    }
}

namespace MapInfo.Geometry
{
    public enum DistanceUnit { Mile, Kilometer, Meter, Foot }

    public struct DPoint
    {
        public double x, y;
        public DPoint(double x, double y) { this.x = x; this.y = y; }
    }

    public struct DRect
    {
        public double x1, y1, x2, y2;
    }

    public class CoordSys
    {
        internal CoordSys(int datum) { Datum = datum; }
        public int Datum { get; private set; }
    }

    public class CoordSysFactory
    {
        public CoordSys CreateLongLat(int datum) { return new CoordSys(datum); }
    }

    public abstract class FeatureGeometry
    {
        protected FeatureGeometry(CoordSys coordSys) { CoordSys = coordSys; }
        public CoordSys CoordSys { get; private set; }
    }

    public class Point : FeatureGeometry
    {
        public Point(CoordSys coordSys, DPoint point) : base(coordSys) { X = point.x; Y = point.y; }
        public double X { get; private set; }
        public double Y { get; private set; }
    }

    public class Ellipse : FeatureGeometry
    {
        public Ellipse(CoordSys coordSys, DRect bounds) : base(coordSys) { Bounds = bounds; }
        public DRect Bounds { get; private set; }
    }

    public class Distance
    {
        public Distance(double value, DistanceUnit unit) { Value = value; Unit = unit; }
        public double Value { get; private set; }
        public DistanceUnit Unit { get; private set; }
    }
}

namespace MapInfo.Styles
{
    public enum FontWeight { Normal, Bold }

    public abstract class Style { }

    public class LineWidth { }

    public class SimpleLineStyle : Style
    {
        public SimpleLineStyle(LineWidth width, int pattern) { Width = width; Pattern = pattern; }
        public LineWidth Width { get; private set; }
        public int Pattern { get; private set; }
    }

    public class SimpleInterior : Style
    {
        public SimpleInterior(int pattern, Color foreColor, Color backColor, bool transparent)
        {
            Pattern = pattern; ForeColor = foreColor; BackColor = backColor; Transparent = transparent;
        }
        public int Pattern { get; private set; }
        public Color ForeColor { get; private set; }
        public Color BackColor { get; private set; }
        public bool Transparent { get; private set; }
    }

    public class AreaStyle : Style
    {
        public AreaStyle() { }
        public AreaStyle(SimpleLineStyle border, SimpleInterior interior) { Border = border; Interior = interior; }
        public SimpleLineStyle Border { get; private set; }
        public SimpleInterior Interior { get; private set; }
    }

    public class BitmapPointStyle : Style
    {
        public BitmapPointStyle(string name) { Name = name; }
        public string Name { get; private set; }
        public short PointSize { get; set; }
    }

    public class SimpleVectorPointStyle : Style
    {
        public SimpleVectorPointStyle(int code, Color color, int pointSize) { Code = code; Color = color; PointSize = pointSize; }
        public int Code { get; private set; }
        public Color Color { get; private set; }
        public int PointSize { get; private set; }
    }

    public class CompositeStyle : Style
    {
        public CompositeStyle(SimpleVectorPointStyle symbol) { Symbol = symbol; }
        public SimpleVectorPointStyle Symbol { get; private set; }
    }

    public class Font
    {
        public FontWeight FontWeight { get; set; }
        public Color ForeColor { get; set; }
        public double Size { get; set; }
    }

    public class TextStyle : Style
    {
        private readonly Font font = new Font();
        public Font Font { get { return font; } }
    }
}

namespace MapInfo.Tools
{
    public class MapTools
    {
        public string LeftButtonTool { get; set; }
    }
}

namespace MapInfo.Mapping
{
    public enum ExportFormat { Bmp, Gif, Jpeg, Png, Tiff, Wmf, EnhancedMetaFile }

    public interface IMapLayer { }

    public class FeatureLayer : IMapLayer
    {
        public FeatureLayer(Table table) { Table = table; }
        public Table Table { get; private set; }
        public bool ShowCentroids { get; set; }
    }

    public class LabelProperties
    {
        private readonly TextStyle style = new TextStyle();
        public string Caption { get; set; }
        public TextStyle Style { get { return style; } }
    }

    public class LabelSource
    {
        private readonly LabelProperties properties = new LabelProperties();
        public LabelSource(Table table) { Table = table; }
        public Table Table { get; private set; }
        public LabelProperties DefaultLabelProperties { get { return properties; } }
    }

    public class LabelSourceCollection : IEnumerable<LabelSource>
    {
        private readonly List<LabelSource> list = new List<LabelSource>();
        public void Append(LabelSource source) { list.Add(source); }
        public IEnumerator<LabelSource> GetEnumerator() { return list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class LabelLayer : IMapLayer
    {
        private readonly LabelSourceCollection sources = new LabelSourceCollection();
        public LabelSourceCollection Sources { get { return sources; } }
    }

    public class MapLayerCollection : IEnumerable<IMapLayer>
    {
        private readonly List<IMapLayer> list = new List<IMapLayer>();
        public int Count { get { return list.Count; } }
        public void Add(IMapLayer layer) { list.Add(layer); }
        public IEnumerator<IMapLayer> GetEnumerator() { return list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public abstract class MapLoader { }

    /// <summary>Loads a geoset (.gst) file; the stand-in checks that it exists and draws none of it.</summary>
    public class MapGeosetLoader : MapLoader
    {
        public MapGeosetLoader(string fileName) { FileName = fileName; }
        public string FileName { get; private set; }
    }

    /// <summary>Display pixels to map coordinates: the stand-in draws no map, so a point maps to itself.</summary>
    public class DisplayTransform
    {
        internal DisplayTransform() { }

        public void FromDisplay(System.Drawing.Point point, out DPoint mapPoint)
        {
            mapPoint = new DPoint(point.X, point.Y);
        }
    }

    public class Map : ICloneable
    {
        private readonly MapLayerCollection layers = new MapLayerCollection();
        /// <summary>
        /// A fixed long/lat system, created once per map, is returned whatever the map holds;
        /// MapXtreme reports the display coordinate system of the loaded map.
        /// </summary>
        private readonly CoordSys displayCoordSys = Engine.Session.Current.CoordSysFactory.CreateLongLat(104);

        public Map()
        {
            DisplayTransform = new DisplayTransform();
            Zoom = new Distance(0, DistanceUnit.Mile);
        }

        public MapLayerCollection Layers { get { return layers; } }
        public Distance Zoom { get; set; }
        public bool DrawSelections { get; set; }
        public Size Size { get; set; }
        public DisplayTransform DisplayTransform { get; private set; }
        public CoordSys GetDisplayCoordSys() { return displayCoordSys; }

        public void Load(MapLoader loader)
        {
            var geoset = loader as MapGeosetLoader;
            if (geoset != null && !System.IO.File.Exists(geoset.FileName))
                throw new System.IO.FileNotFoundException("Geoset not found.", geoset.FileName);
        }

        public object Clone()
        {
            var copy = new Map { Zoom = Zoom, DrawSelections = DrawSelections, Size = Size };
            foreach (var l in layers) copy.Layers.Add(l);
            return copy;
        }
    }

    public class ExportSize
    {
        public ExportSize(int width, int height) { Width = width; Height = height; }
        public int Width { get; private set; }
        public int Height { get; private set; }
    }

    /// <summary>Writes the map as an image: a blank white picture of the map's size (the stand-in draws no map).</summary>
    public class MapExport
    {
        private readonly Map map;
        public MapExport(Map map) { this.map = map; }
        public ExportSize ExportSize { get; set; }
        public ExportFormat Format { get; set; }

        public System.Drawing.Image Export()
        {
            int w = ExportSize != null ? ExportSize.Width : map.Size.Width, h = ExportSize != null ? ExportSize.Height : map.Size.Height;
            var bmp = new Bitmap(Math.Max(1, w), Math.Max(1, h));
            using (var g = Graphics.FromImage(bmp)) g.Clear(Color.White);
            return bmp;
        }

        public void Export(string fileName)
        {
            // Only Png is written as PNG and every other format falls back to BMP, whereas
            // MapXtreme writes the format asked for, such as Gif, Jpeg or Tiff.
            using (var img = Export()) img.Save(fileName, Format == ExportFormat.Png ? System.Drawing.Imaging.ImageFormat.Png : System.Drawing.Imaging.ImageFormat.Bmp);
        }
    }
}
