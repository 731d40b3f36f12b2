// Stands in for the CAD host's threaded holes (Autodesk Inventor): a cylindrical hole face of a
// part's solid body that carries thread data (Face.SurfaceType, Face.ThreadInfos), as the Publish
// Tool's "Threaded Sheet Metal Parts" work centre reads them.
//
// FORMAT (extends Faces.cs; millimetres):
//   <Body name="Solid1">
//     <ThreadedHole id="h1" x="20" y="20" diameter="8" thread="M8x1.25"/>
//   </Body>
// The face stands at (x, y) with its axis along z; its shape is not modelled (no cylinder
// geometry), only that it is a threaded cylinder. The element is only read; Save keeps it.
using System.Linq;
using System.Xml.Linq;

namespace Inventor.StandIn
{
    /// <summary>A threaded cylindrical hole face.</summary>
    public partial class ThreadedHoleFaceImpl : FaceImpl, Face
    {
        public ThreadedHoleFaceImpl(SurfaceBodyImpl body, string id, double x, double y, double radius, string designation)
            : base(body, id, new[] { x, y, 0.0 }, new[] { 0.0, 0.0, 1.0 }, new[] { 1.0, 0.0, 0.0 }, new[] { -radius, radius }, new[] { -radius, radius })
        {
            Designation = designation;
        }

        public string Designation { get; }
        public new SurfaceTypeEnum SurfaceType => SurfaceTypeEnum.kCylinderSurface;
        public new ObjectsEnumerator ThreadInfos => new ObjectsEnumeratorImpl(new object[] { new ThreadInfoImpl(Designation) });
    }

    public partial class ThreadInfoImpl : ThreadInfo
    {
        public ThreadInfoImpl(string designation) { ThreadDesignation = designation; }
        public string ThreadDesignation { get; }
    }

    public static class ThreadXml
    {
        [XmlReadHook]
        public static void ReadThreadedHoles(DocumentImpl doc, XElement root)
        {
            if (!(doc is PartDocumentImpl part)) return;
            FaceXml.ReadBodies(doc, root);
            var bodies = root.Elements("Body").ToList();
            for (int i = 0; i < bodies.Count && i < part.Definition.Bodies.Count; i++)
            {
                var body = part.Definition.Bodies[i];
                foreach (var h in bodies[i].Elements("ThreadedHole"))
                    body.FaceList.Add(new ThreadedHoleFaceImpl(body, (string)h.Attribute("id"), (double)h.Attribute("x") / 10,
                        (double)h.Attribute("y") / 10, (double)h.Attribute("diameter") / 20, (string)h.Attribute("thread")));
            }
        }
    }
}
