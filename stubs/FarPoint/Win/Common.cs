// Stand-in for FarPoint Spread (FarPoint.Win): visual-style switch, cell borders and the sheet serializer.
using System;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Xml;

namespace FarPoint.Win
{
    public enum VisualStyles { Auto = 0, On = 1, Off = 2, False = Off }

    /// <summary>Line style of one side of a cell border (6 = thin line, 13 = double line).</summary>
    public enum ComplexBorderSideStyle { None = 0, ThinLine = 6, DoubleLine = 13 }

    [Serializable]
    public class ComplexBorderSide
    {
        public ComplexBorderSide(ComplexBorderSideStyle style) : this(style, Color.Black) { }
        public ComplexBorderSide(ComplexBorderSideStyle style, Color color) { Style = style; Color = color; }
        public ComplexBorderSideStyle Style { get; set; }
        public Color Color { get; set; }
        internal bool Visible => Style != ComplexBorderSideStyle.None;
    }

    /// <summary>Border of a cell: its left, top, right and bottom sides (a side may be null: no line).</summary>
    [Serializable]
    public class ComplexBorder
    {
        public ComplexBorder(ComplexBorderSide left, ComplexBorderSide top, ComplexBorderSide right, ComplexBorderSide bottom)
        {
            Left = left; Top = top; Right = right; Bottom = bottom;
        }
        public ComplexBorderSide Left { get; }
        public ComplexBorderSide Top { get; }
        public ComplexBorderSide Right { get; }
        public ComplexBorderSide Bottom { get; }

        internal static ComplexBorder Merge(ComplexBorder a, ComplexBorder b)
        {
            if (a == null) return b;
            if (b == null) return a;
            return new ComplexBorder(b.Left ?? a.Left, b.Top ?? a.Top, b.Right ?? a.Right, b.Bottom ?? a.Bottom);
        }
    }

    /// <summary>Writes an object (a sheet) to XML text and reads it back as a new, separate object.</summary>
    public static class Serializer
    {
        public static string GetObjectXml(object obj, string name)
        {
            if (obj == null) throw new ArgumentNullException(nameof(obj));
            var sheet = obj as Spread.SheetView;
            if (sheet == null) throw new ArgumentException("Serializer: unsupported type " + obj.GetType().FullName);
            byte[] data;
            using (var ms = new MemoryStream())
            {
                new BinaryFormatter().Serialize(ms, sheet.Model);
                data = ms.ToArray();
            }
            var doc = new XmlDocument();
            var root = doc.CreateElement(name);
            root.SetAttribute("type", obj.GetType().FullName);
            root.InnerText = Convert.ToBase64String(data);
            doc.AppendChild(root);
            return doc.OuterXml;
        }

        public static object LoadObjectXml(Type type, string xml, string name)
        {
            var doc = new XmlDocument();
            doc.LoadXml(xml);
            var root = doc.DocumentElement;
            if (root == null || root.Name != name) throw new ArgumentException("Serializer: no element " + name);
            if (type != typeof(Spread.SheetView)) throw new ArgumentException("Serializer: unsupported type " + type.FullName);
            Spread.SheetModel model;
            using (var ms = new MemoryStream(Convert.FromBase64String(root.InnerText)))
                model = (Spread.SheetModel)new BinaryFormatter().Deserialize(ms);
            return new Spread.SheetView(model);
        }
    }
}

namespace FarPoint.Win.Spread.UpgradeHelpers
{
    // The programs import this namespace (using) without taking anything from it.
    internal static class NamespaceMarker { }
}
