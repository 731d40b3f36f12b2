// Stands in for the CAD host's model browser (Autodesk Inventor): the "Model" pane of a document,
// whose top node (the document) holds a "Flat Pattern" node when a sheet-metal part has a flat
// pattern. The stand-in computes no flat pattern errors, so no node shows a state tooltip.
// Also the flat pattern's punch results: the document format holds no punch features, so none.
using System;
using System.Collections;
using System.Collections.Generic;

namespace Inventor.StandIn
{
    public partial class DocumentImpl
    {
        private BrowserPanesImpl _browserPanes;
        public BrowserPanes BrowserPanes => _browserPanes ?? (_browserPanes = new BrowserPanesImpl(this));
    }

    /// <summary>The document's browser panes; only "Model" exists, other names throw.</summary>
    public partial class BrowserPanesImpl : BrowserPanes
    {
        private readonly DocumentImpl _doc;
        private BrowserPaneImpl _model;
        public BrowserPanesImpl(DocumentImpl doc) { _doc = doc; }

        public BrowserPane this[string Name]
        {
            get
            {
                if (Name != "Model") throw new ArgumentException("No browser pane " + Name + ".");
                return _model ?? (_model = new BrowserPaneImpl(_doc));
            }
        }
    }

    public partial class BrowserPaneImpl : BrowserPane
    {
        public BrowserPaneImpl(DocumentImpl doc) { TopNodeImpl = new BrowserNodeImpl(doc.DisplayName, doc); }
        public BrowserNodeImpl TopNodeImpl { get; }
        public BrowserNode TopNode => TopNodeImpl;
    }

    /// <summary>A browser node; the document node's children follow the document's state each
    /// time they are read (the same node instance for the same entity).</summary>
    public partial class BrowserNodeImpl : BrowserNode, BrowserNodeDefinition
    {
        private readonly DocumentImpl _doc;
        private BrowserNodeImpl _flatPatternNode;

        public BrowserNodeImpl(string fullPath, DocumentImpl doc = null) { FullPath = fullPath; _doc = doc; }

        public string FullPath { get; }
        public BrowserNodeDefinition BrowserNodeDefinition => this;
        public string StateIconToolTipText => "";

        public BrowserNodesEnumerator BrowserNodes
        {
            get
            {
                var list = new List<BrowserNode>();
                var sm = (_doc as PartDocumentImpl)?.Definition as SheetMetalComponentDefinitionImpl;
                if (sm != null && sm.HasFlatPattern)
                    list.Add(_flatPatternNode ?? (_flatPatternNode = new BrowserNodeImpl(FullPath + ":Flat Pattern")));
                return new BrowserNodesEnumeratorImpl(list);
            }
        }
    }

    public partial class BrowserNodesEnumeratorImpl : BrowserNodesEnumerator, IEnumerable
    {
        private readonly List<BrowserNode> _list;
        public BrowserNodesEnumeratorImpl(List<BrowserNode> list) { _list = list; }
        public int Count => _list.Count;
        public BrowserNode this[int Index] => _list[Index - 1];
        public IEnumerator GetEnumerator() => _list.GetEnumerator();
    }

    public partial class FlatPatternImpl
    {
        public FlatPunchResults FlatPunchResults => new FlatPunchResultsImpl();
    }

    /// <summary>The punch results of a flat pattern: none, as the document format has no punches.</summary>
    public partial class FlatPunchResultsImpl : FlatPunchResults
    {
        private readonly List<FlatPunchResult> _list = new List<FlatPunchResult>();
        public int Count => _list.Count;
        public IEnumerator GetEnumerator() => _list.GetEnumerator();
    }
}
