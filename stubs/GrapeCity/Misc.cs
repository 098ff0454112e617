// Stand-in for GrapeCity InputMan: small setting types the designers create.
using System.Drawing;

namespace GrapeCity.Win.Editors
{
    public class Line
    {
        public Line() { }
        public Line(LineStyle style, Color color) { Style = style; Color = color; }

        public LineStyle Style { get; set; }
        public Color Color { get; set; }
    }
}
