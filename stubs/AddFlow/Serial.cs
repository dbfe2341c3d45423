// Stands in for Lassalle AddFlow's XML serialisation (Lassalle.XMLFlow.Serial): writes a diagram's nodes and links to XML and reads them back.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Xml;
using Lassalle.Flow;

namespace Lassalle.XMLFlow
{
    /// <summary>
    /// The diagram as XML: an AddFlow element holding one Node element per node (bounds, shape,
    /// colours, width, Url and text) and one Link element per link, whose Org and Dst give the
    /// positions of its end nodes among the Node elements.
    /// </summary>
    public static class Serial
    {
        private static readonly CultureInfo Invariant = CultureInfo.InvariantCulture;

        /// <summary>Writes the diagram. The writer is flushed, not closed, so its stream stays usable.</summary>
        public static void FlowToXML(XmlWriter writer, AddFlow flow)
        {
            var oIndex = new Dictionary<Node, int>();
            writer.WriteStartDocument();
            writer.WriteStartElement("AddFlow");
            foreach (Node n in flow.Nodes)
            {
                oIndex[n] = oIndex.Count;
                writer.WriteStartElement("Node");
                writer.WriteAttributeString("Left", n.Rect.Left.ToString(Invariant));
                writer.WriteAttributeString("Top", n.Rect.Top.ToString(Invariant));
                writer.WriteAttributeString("Width", n.Rect.Width.ToString(Invariant));
                writer.WriteAttributeString("Height", n.Rect.Height.ToString(Invariant));
                writer.WriteAttributeString("Shape", n.Shape.Style.ToString());
                writer.WriteAttributeString("FillColor", n.FillColor.ToArgb().ToString(Invariant));
                WriteItem(writer, n);
                writer.WriteEndElement();
            }
            foreach (Link l in flow.Links)
            {
                writer.WriteStartElement("Link");
                writer.WriteAttributeString("Org", oIndex[l.Org].ToString(Invariant));
                writer.WriteAttributeString("Dst", oIndex[l.Dst].ToString(Invariant));
                writer.WriteAttributeString("DashStyle", l.DashStyle.ToString());
                if (l.Bend.HasValue)
                {
                    writer.WriteAttributeString("BendX", l.Bend.Value.X.ToString(Invariant));
                    writer.WriteAttributeString("BendY", l.Bend.Value.Y.ToString(Invariant));
                }
                WriteItem(writer, l);
                writer.WriteEndElement();
            }
            writer.WriteEndElement();
            writer.WriteEndDocument();
            writer.Flush();
        }

        private static void WriteItem(XmlWriter writer, Item oItem)
        {
            writer.WriteAttributeString("DrawColor", oItem.DrawColor.ToArgb().ToString(Invariant));
            writer.WriteAttributeString("TextColor", oItem.TextColor.ToArgb().ToString(Invariant));
            writer.WriteAttributeString("DrawWidth", oItem.DrawWidth.ToString(Invariant));
            writer.WriteAttributeString("Url", oItem.Url);
            writer.WriteString(oItem.Text);
        }

        /// <summary>Adds the nodes and links of an XML diagram to the flow.</summary>
        public static void XMLToFlow(XmlReader reader, AddFlow flow)
        {
            var oDoc = new XmlDocument { XmlResolver = null };
            oDoc.Load(reader);
            var oNodes = new List<Node>();
            foreach (XmlElement e in oDoc.DocumentElement.SelectNodes("Node"))
            {
                var n = new Node();
                n.Rect = new RectangleF(Number(e, "Left"), Number(e, "Top"), Number(e, "Width"), Number(e, "Height"));
                n.Shape.Style = (ShapeStyle)Enum.Parse(typeof(ShapeStyle), e.GetAttribute("Shape"));
                n.FillColor = Color.FromArgb(int.Parse(e.GetAttribute("FillColor"), Invariant));
                ReadItem(e, n);
                flow.Nodes.Add(n);
                oNodes.Add(n);
            }
            foreach (XmlElement e in oDoc.DocumentElement.SelectNodes("Link"))
            {
                var l = new Link { Org = oNodes[int.Parse(e.GetAttribute("Org"), Invariant)], Dst = oNodes[int.Parse(e.GetAttribute("Dst"), Invariant)] };
                l.DashStyle = (DashStyle)Enum.Parse(typeof(DashStyle), e.GetAttribute("DashStyle"));
                if (e.HasAttribute("BendX")) l.Bend = new PointF(Number(e, "BendX"), Number(e, "BendY"));
                ReadItem(e, l);
                flow.AddLink(l);
            }
        }

        private static float Number(XmlElement e, string sName)
        {
            return float.Parse(e.GetAttribute(sName), Invariant);
        }

        private static void ReadItem(XmlElement e, Item oItem)
        {
            oItem.DrawColor = Color.FromArgb(int.Parse(e.GetAttribute("DrawColor"), Invariant));
            oItem.TextColor = Color.FromArgb(int.Parse(e.GetAttribute("TextColor"), Invariant));
            oItem.DrawWidth = int.Parse(e.GetAttribute("DrawWidth"), Invariant);
            oItem.Url = e.GetAttribute("Url");
            oItem.Text = e.InnerText;
        }
    }
}
