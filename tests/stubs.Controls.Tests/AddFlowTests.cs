using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using Lassalle.Flow;
using Lassalle.XMLFlow;
using Xunit;

namespace stubs.Controls.Tests
{
    /// <summary>The classification framework diagram is kept as the XML of its AddFlow (frmDT_IndClassifications SaveNodes / SelectClassification).</summary>
    public class AddFlowTests
    {
        private class MouseFlow : AddFlow
        {
            public void Drag(Point oFrom, Point oTo)
            {
                OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, oFrom.X, oFrom.Y, 0));
                OnMouseMove(new MouseEventArgs(MouseButtons.Left, 0, oTo.X, oTo.Y, 0));
                OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, oTo.X, oTo.Y, 0));
            }
        }

        private static string Save(AddFlow oFlow)
        {
            // As SaveNodes does: write through an XmlTextWriter, then read the same stream back.
            var oStream = new MemoryStream();
            Serial.FlowToXML(new XmlTextWriter(oStream, null), oFlow);
            oStream.Position = 0;
            return new StreamReader(oStream).ReadToEnd();
        }

        private static AddFlow Load(string sXml)
        {
            var oFlow = new AddFlow();
            Serial.XMLToFlow(new XmlTextReader(new StringReader(sXml)), oFlow);
            return oFlow;
        }

        /// <summary>Draws two nodes and a link between them with the mouse, as a user builds a framework.</summary>
        private static MouseFlow DrawTwoLinkedNodes()
        {
            var oFlow = new MouseFlow();
            oFlow.DefNodeProp.Shape.Style = ShapeStyle.Ellipse;
            oFlow.AfterAddNode += (s, e) => { e.Node.Text = "CF - " + e.Node.Index; e.Node.Url = (100 + e.Node.Index).ToString(); };
            oFlow.Drag(new Point(10, 10), new Point(110, 50));
            oFlow.Drag(new Point(200, 10), new Point(300, 50));
            oFlow.Drag(new Point(12, 30), new Point(250, 30));
            return oFlow;
        }

        [Fact]
        public void DrawnDiagramComesBackFromItsXml()
        {
            MouseFlow oFlow = DrawTwoLinkedNodes();
            oFlow.Nodes[1].FillColor = Color.Red;
            string sXml = Save(oFlow);

            AddFlow oLoaded = Load(sXml);

            Assert.Equal(new[] { "100", "101" }, oLoaded.Nodes.Select(n => n.Url));
            Assert.Equal(new[] { "CF - 0", "CF - 1" }, oLoaded.Nodes.Select(n => n.Text));
            Assert.Equal(ShapeStyle.Ellipse, oLoaded.Nodes[0].Shape.Style);
            Assert.Equal(Color.Red.ToArgb(), oLoaded.Nodes[1].FillColor.ToArgb());
            Assert.Equal(sXml, Save(oLoaded));
            Assert.Contains("<Link Org=\"0\" Dst=\"1\"", sXml);
        }

        [Fact]
        public void DeletingTheSelectedNodeDropsItsLinks()
        {
            MouseFlow oFlow = DrawTwoLinkedNodes();
            oFlow.Nodes[0].Selected = true;

            oFlow.DeleteSel();

            Assert.Equal(new[] { "101" }, oFlow.Nodes.Select(n => n.Url));
            Assert.Empty(oFlow.SelectedItems);
            Assert.DoesNotContain("<Link", Save(oFlow));
        }

        [Fact]
        public void ClearingNodesBeforeLoadingDoesNotDuplicateThem()
        {
            string sXml = Save(DrawTwoLinkedNodes());
            AddFlow oFlow = Load(sXml);

            oFlow.Nodes.Clear();
            Serial.XMLToFlow(new XmlTextReader(new StringReader(sXml)), oFlow);

            Assert.Equal(2, oFlow.Nodes.Count);
        }
    }
}
