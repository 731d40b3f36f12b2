// Stands in for the CAD host's sheet-metal unfold methods (Autodesk Inventor): the unfold methods
// a sheet-metal part holds (linear with a k-factor, or a bend table read from a file), the one it
// unfolds with, and the one of its sheet-metal style. In the part file (all optional):
//   <UnfoldMethods active="Steel">
//     <UnfoldMethod name="Default_KFactor" type="Linear" kFactor="0.44" style="true" />
//     <UnfoldMethod name="Steel" type="Linear" kFactor="0.38" />
//     <UnfoldMethod name="Bends" type="BendTable" file="Bends.txt" />
//   </UnfoldMethods>
// Without the element the part has only its style's method, the host's default style method
// "Default_KFactor" (linear, k-factor 0.44), and unfolds with it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace Inventor.StandIn
{
    public partial class SheetMetalComponentDefinitionImpl
    {
        internal UnfoldMethodsImpl _unfoldMethods;
        public UnfoldMethodsImpl UnfoldMethodsImpl => _unfoldMethods ?? (_unfoldMethods = new UnfoldMethodsImpl(this));
        public UnfoldMethods UnfoldMethods => UnfoldMethodsImpl;
        public UnfoldMethodImpl ActiveUnfold { get; set; }

        /// <summary>The method the part unfolds with; it must be one of the part's methods.</summary>
        public UnfoldMethod UnfoldMethod
        {
            get { UnfoldMethodsImpl.Load(); return ActiveUnfold; }
            set
            {
                if (!(value is UnfoldMethodImpl m) || !UnfoldMethodsImpl.List.Contains(m))
                    throw new ArgumentException("The unfold method does not belong to this part.");
                ActiveUnfold = m;
                DocumentImpl.Dirty = true;
            }
        }

        public SheetMetalStyle ActiveSheetMetalStyle => new SheetMetalStyleImpl(this);
    }

    public partial class SheetMetalStyleImpl : SheetMetalStyle
    {
        private readonly SheetMetalComponentDefinitionImpl _def;
        public SheetMetalStyleImpl(SheetMetalComponentDefinitionImpl def) { _def = def; }
        public UnfoldMethod UnfoldMethod
        {
            get { _def.UnfoldMethodsImpl.Load(); return _def.UnfoldMethodsImpl.List.FirstOrDefault(m => m.FromStyle); }
        }
    }

    public partial class UnfoldMethodImpl : UnfoldMethod
    {
        public UnfoldMethodImpl(SheetMetalComponentDefinitionImpl owner, string name, UnfoldMethodTypeEnum type)
        {
            Owner = owner; Name = name; UnfoldMethodType = type;
        }
        public SheetMetalComponentDefinitionImpl Owner { get; }
        public string Name { get; }
        public UnfoldMethodTypeEnum UnfoldMethodType { get; }
        /// <summary>The style's method (it is in the style and the part); others are the part's own.</summary>
        public bool FromStyle { get; set; }
        /// <summary>The bend table's file (bend tables only).</summary>
        public string File { get; set; }
        private string _kFactor = "";
        public string kFactor
        {
            get => _kFactor;
            set
            {
                double.Parse(value.Replace(',', '.'), System.Globalization.CultureInfo.InvariantCulture);
                _kFactor = value;
                Owner.DocumentImpl.Dirty = true;
            }
        }
        public BendAngleTypeEnum BendAngleType => BendAngleTypeEnum.kOpenAngleType;
        public StyleLocationEnum StyleLocation => FromStyle ? StyleLocationEnum.kBothStyleLocation : StyleLocationEnum.kLocalStyleLocation;
        /// <summary>Used by the part or by its style.</summary>
        public bool InUse => FromStyle || Owner.ActiveUnfold == this;

        public void Delete()
        {
            if (InUse) throw new InvalidOperationException("The unfold method " + Name + " is in use.");
            Owner.UnfoldMethodsImpl.List.Remove(this);
            Owner.DocumentImpl.Dirty = true;
        }
    }

    public partial class UnfoldMethodsImpl : UnfoldMethods
    {
        private readonly SheetMetalComponentDefinitionImpl _def;
        private bool _loaded;
        internal bool Loaded => _loaded;
        public UnfoldMethodsImpl(SheetMetalComponentDefinitionImpl def) { _def = def; }
        public List<UnfoldMethodImpl> List { get; } = new List<UnfoldMethodImpl>();

        /// <summary>Reads the part file's UnfoldMethods element (once).</summary>
        public void Load()
        {
            if (_loaded) return;
            _loaded = true;
            var element = _def.DocumentImpl.Xml?.Element("UnfoldMethods");
            foreach (var e in element?.Elements("UnfoldMethod") ?? Enumerable.Empty<XElement>())
            {
                var type = (string)e.Attribute("type") == "BendTable" ? UnfoldMethodTypeEnum.kBendTableUnfoldMethod : UnfoldMethodTypeEnum.kLinearUnfoldMethod;
                List.Add(new UnfoldMethodImpl(_def, (string)e.Attribute("name"), type)
                {
                    FromStyle = (bool?)e.Attribute("style") ?? false,
                    File = (string)e.Attribute("file"),
                });
                List.Last().SetKFactor((string)e.Attribute("kFactor") ?? "");
            }
            if (!List.Any(m => m.FromStyle))
            {
                var style = new UnfoldMethodImpl(_def, "Default_KFactor", UnfoldMethodTypeEnum.kLinearUnfoldMethod) { FromStyle = true };
                style.SetKFactor("0.44");
                List.Insert(0, style);
            }
            _def.ActiveUnfold = List.FirstOrDefault(m => m.Name == (string)element?.Attribute("active")) ?? List.First(m => m.FromStyle);
        }

        public UnfoldMethod AddLinearUnfoldMethod(string Name, string KFactor)
        {
            Load();
            if (List.Any(m => m.Name == Name)) throw new ArgumentException("An unfold method " + Name + " exists already.");
            var m = new UnfoldMethodImpl(_def, Name, UnfoldMethodTypeEnum.kLinearUnfoldMethod);
            m.kFactor = KFactor;
            List.Add(m);
            _def.DocumentImpl.Dirty = true;
            return m;
        }

        /// <summary>A bend table from a text file (it must exist).</summary>
        public UnfoldMethod AddBendTableFromFile(string Name, string FullFileName)
        {
            Load();
            var file = DocumentReader.NormalizePath(FullFileName);
            if (!System.IO.File.Exists(file)) throw new System.IO.FileNotFoundException("No bend table " + FullFileName + ".");
            if (List.Any(m => m.Name == Name)) throw new ArgumentException("An unfold method " + Name + " exists already.");
            var m = new UnfoldMethodImpl(_def, Name, UnfoldMethodTypeEnum.kBendTableUnfoldMethod) { File = file };
            List.Add(m);
            _def.DocumentImpl.Dirty = true;
            return m;
        }

        public IEnumerator GetEnumerator() { Load(); return List.ToList().GetEnumerator(); }

        /// <summary>Writes the methods back once they were read.</summary>
        [XmlWriteHook]
        public static void WriteUnfoldMethods(DocumentImpl doc, XElement root)
        {
            if (!(doc is PartDocumentImpl part) || !(part.Definition is SheetMetalComponentDefinitionImpl def) || def._unfoldMethods == null || !def._unfoldMethods.Loaded) return;
            root.Elements("UnfoldMethods").Remove();
            root.Add(new XElement("UnfoldMethods", new XAttribute("active", def.ActiveUnfold.Name),
                def._unfoldMethods.List.Select(m => new XElement("UnfoldMethod",
                    new XAttribute("name", m.Name),
                    new XAttribute("type", m.UnfoldMethodType == UnfoldMethodTypeEnum.kBendTableUnfoldMethod ? "BendTable" : "Linear"),
                    m.kFactor.Length > 0 ? new XAttribute("kFactor", m.kFactor) : null,
                    m.File != null ? new XAttribute("file", m.File) : null,
                    m.FromStyle ? new XAttribute("style", "true") : null))));
        }
    }

    public partial class UnfoldMethodImpl
    {
        /// <summary>Sets the k-factor as read from the file (the document stays unchanged).</summary>
        internal void SetKFactor(string value) => _kFactor = value;
    }
}
