// Stand-in for MapInfo MapXtreme's map control: a plain WinForms control holding a Map (it draws no map).
using MapInfo.Mapping;
using MapInfo.Tools;

namespace MapInfo.Forms
{
    public class MapControl : System.Windows.Forms.UserControl
    {
        private readonly Map map = new Map();
        private readonly MapTools tools = new MapTools();

        public Map Map { get { map.Size = Size; return map; } }
        public MapTools Tools { get { return tools; } }
    }
}
