// Stands in for the CAD host's documents (Autodesk Inventor part, assembly and drawing documents)
// and what the core backs on them: property sets and properties, parameters and user parameters,
// the part's material, the sheet-metal definition with thickness and flat pattern, an assembly's
// occurrences, a drawing's sheets and views. The data comes from the stand-in's XML files
// (format: DocumentReader.cs) and Save writes it back.
//
// Units: inside, lengths are centimetres and angles radians (the host API's database units, which
// the code converts: x10 for mm). The XML files hold millimetres and degrees.
//
// Public API for the host, the tests and the other stand-in files:
//   DocumentImpl (base of PartDocumentImpl, AssemblyDocumentImpl, DrawingDocumentImpl):
//     FullFileName, DisplayName, DocumentType, SubTypeId, Dirty, Visible, Xml (the root read from
//     the file; unknown elements are written back unchanged), References (documents it refers to),
//     Save(), SaveAs(path, copy), Close(skipSave), Activate(), PropertySetsImpl.Find(name)
//   PartDocumentImpl.Definition (PartComponentDefinitionImpl, or SheetMetalComponentDefinitionImpl)
//     .ParametersImpl (model list + UserParametersImpl), .MaterialImpl
//   SheetMetalComponentDefinitionImpl.FlatPatternImpl: Outline (FlatPoint, cm), Holes (FlatHole),
//     BendLines (FlatBendLine), Length/Width from the outline's extent
//   AssemblyDocumentImpl.Definition.OccurrencesImpl: List (top level), AllOccurrences() (every level)
//   DrawingDocumentImpl.SheetsImpl.List -> SheetImpl.ViewsImpl.List -> DrawingViewImpl.Model
//   DocumentsImpl (app.DocumentsImpl): List, Open(path[, visible]), Find(path)
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace Inventor.StandIn
{
    public static class SubTypeIds
    {
        public const string SheetMetal = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}";
        public const string Part = "{4D29B490-49B2-11D0-93C3-7E0706000000}";
        public const string Assembly = "{E60F81E1-49B3-11D0-93C3-7E0706000000}";
        public const string Drawing = "{BBF9FDF1-52DC-11D0-8C04-0800090BE8EC}";
    }

    // ------------------------------------------------------------------ documents collection

    public partial class DocumentsImpl : Documents
    {
        private readonly InventorApplication _app;
        private int _newCount;
        public DocumentsImpl(InventorApplication app) { _app = app; }

        /// <summary>Every open document (also those loaded as references or opened invisible).</summary>
        public List<DocumentImpl> List { get; } = new List<DocumentImpl>();

        public int Count => List.Count;
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
        public IEnumerable<DocumentImpl> VisibleDocuments => List.Where(d => d.Visible).ToList();

        /// <summary>The open document with that file (null when not open).</summary>
        public DocumentImpl Find(string fullFileName)
        {
            if (string.IsNullOrEmpty(fullFileName)) return null;
            string wanted = DocumentReader.NormalizePath(fullFileName);
            return List.FirstOrDefault(d => d.FullFileName.Length > 0 && PathEquals(d.FullFileName, wanted));
        }

        internal static bool PathEquals(string a, string b) =>
            string.Equals(a, b, Path.DirectorySeparatorChar == '\\' ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal);

        /// <summary>Throws when the file is not open (the code uses it as the "is it open?" test).</summary>
        public Document ItemByName(string FullFileName) =>
            Find(FullFileName) ?? throw new ArgumentException("The document " + FullFileName + " is not open.");

        public Document Open(string FullFileName, bool OpenVisible = true) => OpenImpl(FullFileName, OpenVisible, false);

        /// <summary>Options read: "SkipAllUnresolvedFiles" (references whose file is missing are left out).</summary>
        public Document OpenWithOptions(string FullFileName, NameValueMap Options, bool OpenVisible = true)
        {
            bool skip = false;
            if (Options is NameValueMapImpl map) skip = Convert.ToBoolean(map.Get("SkipAllUnresolvedFiles", false));
            return OpenImpl(FullFileName, OpenVisible, skip);
        }

        public DocumentImpl OpenImpl(string fullFileName, bool visible, bool skipUnresolved)
        {
            var doc = Find(fullFileName);
            if (doc == null)
            {
                doc = DocumentReader.Read(_app, fullFileName, skipUnresolved);
                if (_app.FirstDocumentFolder == null) _app.FirstDocumentFolder = Path.GetDirectoryName(doc.FullFileName);
            }
            doc.OpenedExplicitly = true;
            if (visible) _app.SetActiveDocument(doc);
            return doc;
        }

        /// <summary>Loads a referenced document (invisible) or returns it when already open.</summary>
        public DocumentImpl OpenReference(string fullFileName, bool skipUnresolved)
        {
            return Find(fullFileName) ?? DocumentReader.Read(_app, fullFileName, skipUnresolved);
        }

        /// <summary>A new, unsaved document; a drawing gets its template's sheets (DocumentReader.ReadTemplate),
        /// other documents start empty (their template is not read).</summary>
        public Document Add(DocumentTypeEnum DocumentType, string TemplateFileName = "", bool CreateVisible = true)
        {
            _newCount++;
            DocumentImpl doc;
            switch (DocumentType)
            {
                case DocumentTypeEnum.kPartDocumentObject: doc = new PartDocumentImpl(_app, SubTypeIds.Part) { NewName = "Part" + _newCount }; break;
                case DocumentTypeEnum.kAssemblyDocumentObject: doc = new AssemblyDocumentImpl(_app) { NewName = "Assembly" + _newCount }; break;
                case DocumentTypeEnum.kDrawingDocumentObject: doc = new DrawingDocumentImpl(_app) { NewName = "Drawing" + _newCount }; break;
                default: throw new ArgumentException("Unknown document type " + DocumentType);
            }
            doc.OpenedExplicitly = true;
            doc.Xml = new XElement("InventorDocument");
            if (doc is DrawingDocumentImpl && !string.IsNullOrEmpty(TemplateFileName)) DocumentReader.ReadTemplate(doc, TemplateFileName);
            List.Add(doc);
            if (CreateVisible) _app.SetActiveDocument(doc);
            return doc;
        }
    }

    public partial class DocumentsEnumeratorImpl : DocumentsEnumerator
    {
        public DocumentsEnumeratorImpl(IEnumerable<DocumentImpl> docs) { List = docs.ToList(); }
        public List<DocumentImpl> List { get; }
        public int Count => List.Count;
        public Document this[int Index] => List[Index - 1];
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    // ------------------------------------------------------------------ documents

    public partial class DocumentImpl : Document
    {
        public DocumentImpl(InventorApplication app, DocumentTypeEnum type, string subTypeId)
        {
            Application = app;
            DocumentType = type;
            SubTypeId = subTypeId;
            PropertySetsImpl = new PropertySetsImpl(this);
            UnitsOfMeasureImpl = new UnitsOfMeasureImpl(this);
            _subType = new DocumentSubTypeImpl(this);
            InterestsImpl = new DocumentInterestsImpl();
        }

        public InventorApplication Application { get; }
        public DocumentTypeEnum DocumentType { get; }
        /// <summary>Full path of the file ("" for a new document not saved yet).</summary>
        public string FullFileName { get; set; } = "";
        public string FullDocumentName => FullFileName;
        public string NewName { get; set; } = "";
        private string _displayName;
        public string DisplayName
        {
            get => _displayName ?? (FullFileName.Length > 0 ? Path.GetFileName(FullFileName) : NewName);
            set => _displayName = value;
        }

        public string SubTypeId { get; set; }
        private readonly DocumentSubTypeImpl _subType;
        public DocumentSubType DocumentSubType => _subType;

        public PropertySetsImpl PropertySetsImpl { get; }
        public PropertySets PropertySets => PropertySetsImpl;
        public UnitsOfMeasureImpl UnitsOfMeasureImpl { get; }
        public UnitsOfMeasure UnitsOfMeasure => UnitsOfMeasureImpl;
        public DocumentInterestsImpl InterestsImpl { get; }
        public DocumentInterests DocumentInterests => InterestsImpl;

        /// <summary>Changed since read or saved.</summary>
        public bool Dirty { get; set; }
        /// <summary>Shown in a window (opened visible or activated); false for loaded references.</summary>
        public bool Visible { get; set; }
        /// <summary>Opened or created by a call (not only loaded as another document's reference).</summary>
        public bool OpenedExplicitly { get; set; }
        /// <summary>The root element as read; elements the reader does not know are written back as they are.</summary>
        public XElement Xml { get; set; }
        /// <summary>A new id on every save.</summary>
        public string DatabaseRevisionId { get; set; } = Guid.NewGuid().ToString("B").ToUpperInvariant();

        /// <summary>Documents this one refers to directly (occurrence files, drawing views' models).</summary>
        public List<DocumentImpl> References { get; } = new List<DocumentImpl>();

        public IEnumerable<DocumentImpl> AllReferences()
        {
            var seen = new List<DocumentImpl>();
            void Walk(DocumentImpl d)
            {
                foreach (var r in d.References)
                    if (!seen.Contains(r)) { seen.Add(r); Walk(r); }
            }
            Walk(this);
            return seen;
        }

        public DocumentsEnumerator AllReferencedDocuments => new DocumentsEnumeratorImpl(AllReferences());
        public DocumentsEnumerator ReferencedDocuments => new DocumentsEnumeratorImpl(References);

        /// <summary>The component definition (part or assembly); null for a drawing.</summary>
        public object ComponentDefinition => ComponentDefinitionObject;
        protected virtual object ComponentDefinitionObject => null;

        /// <summary>A drawing's sheets (null for a model).</summary>
        public SheetsImpl SheetsImpl { get; protected set; }
        public Sheets Sheets => SheetsImpl;
        public Sheet ActiveSheet => SheetsImpl?.Active;

        public bool NeedsMigrating => false;
        public bool RequiresUpdate { get; set; }
        public void Update() { RequiresUpdate = false; }
        public void Update2(bool AcceptErrorsAndContinue = false) { RequiresUpdate = false; }
        public ThumbnailSaveOptionEnum ThumbnailSaveOption { get; private set; }
        public void SetThumbnailSaveOption(ThumbnailSaveOptionEnum Option) { ThumbnailSaveOption = Option; }

        /// <summary>Makes this the active document.</summary>
        public void Activate() => Application.SetActiveDocument(this);

        /// <summary>Saves this document and the changed documents it refers to. Each save raises
        /// OnSaveDocument with kBefore, writes the file, then raises it with kAfter.</summary>
        public void Save()
        {
            if (FullFileName.Length == 0) throw new InvalidOperationException("The document " + DisplayName + " has no file yet; use SaveAs.");
            foreach (var r in AllReferences().Where(d => d.Dirty && d.FullFileName.Length > 0).ToList()) r.SaveOne(r.FullFileName);
            SaveOne(FullFileName);
        }

        /// <summary>SaveCopyAs = true writes a copy and keeps this document's file name.</summary>
        public void SaveAs(string FullFileName, bool SaveCopyAs)
        {
            string path = DocumentReader.NormalizePath(FullFileName);
            if (SaveCopyAs) { SaveOne(path); return; }
            this.FullFileName = path;
            SaveOne(path);
        }

        private void SaveOne(string path)
        {
            var context = new NameValueMapImpl();
            var code = default(HandlingCodeEnum);
            Application.Events.RaiseOnSaveDocument(this, EventTimingEnum.kBefore, context, ref code);
            if (path == FullFileName) DatabaseRevisionId = Guid.NewGuid().ToString("B").ToUpperInvariant();
            DocumentReader.Write(this, path);
            if (path == FullFileName) Dirty = false;
            Application.Events.RaiseOnSaveDocument(this, EventTimingEnum.kAfter, context, ref code);
        }

        /// <summary>Closes the document. Without SkipSave a changed document is saved first (the host
        /// would ask; the stand-in answers yes). References no other open document needs close too.</summary>
        public void Close(bool SkipSave = false)
        {
            if (!SkipSave && Dirty && FullFileName.Length > 0) Save();
            var docs = Application.DocumentsImpl.List;
            docs.Remove(this);
            OpenedExplicitly = false;
            Visible = false;
            // Drop loaded references that no remaining explicitly opened document needs.
            var needed = new HashSet<DocumentImpl>();
            foreach (var d in docs.Where(d => d.OpenedExplicitly)) { needed.Add(d); foreach (var r in d.AllReferences()) needed.Add(r); }
            docs.RemoveAll(d => !needed.Contains(d));
            Application.OnDocumentClosed(this);
        }

        public override string ToString() => DisplayName;
    }

    public partial class PartDocumentImpl : DocumentImpl, PartDocument
    {
        public PartDocumentImpl(InventorApplication app, string subTypeId)
            : base(app, DocumentTypeEnum.kPartDocumentObject, subTypeId)
        {
            Definition = subTypeId == SubTypeIds.SheetMetal ? new SheetMetalComponentDefinitionImpl(this) : new PartComponentDefinitionImpl(this);
        }

        /// <summary>The part's definition: a SheetMetalComponentDefinitionImpl for sheet metal.</summary>
        public PartComponentDefinitionImpl Definition { get; set; }
        public new PartComponentDefinition ComponentDefinition => Definition;
        protected override object ComponentDefinitionObject => Definition;

        /// <summary>Setting the sheet-metal id turns the part into sheet metal (and back).</summary>
        public string SubType
        {
            get => SubTypeId;
            set
            {
                if (value == SubTypeId) return;
                SubTypeId = value;
                var old = Definition;
                Definition = value == SubTypeIds.SheetMetal ? new SheetMetalComponentDefinitionImpl(this) : new PartComponentDefinitionImpl(this);
                Definition.CopyFrom(old);
                Dirty = true;
            }
        }
    }

    public partial class AssemblyDocumentImpl : DocumentImpl, AssemblyDocument
    {
        public AssemblyDocumentImpl(InventorApplication app) : base(app, DocumentTypeEnum.kAssemblyDocumentObject, SubTypeIds.Assembly)
        {
            Definition = new AssemblyComponentDefinitionImpl(this);
        }
        public AssemblyComponentDefinitionImpl Definition { get; }
        public new AssemblyComponentDefinition ComponentDefinition => Definition;
        protected override object ComponentDefinitionObject => Definition;
    }

    public partial class DrawingDocumentImpl : DocumentImpl, DrawingDocument
    {
        public DrawingDocumentImpl(InventorApplication app) : base(app, DocumentTypeEnum.kDrawingDocumentObject, SubTypeIds.Drawing)
        {
            SheetsImpl = new SheetsImpl(this);
        }
    }

    public partial class DocumentSubTypeImpl : DocumentSubType
    {
        private readonly DocumentImpl _doc;
        public DocumentSubTypeImpl(DocumentImpl doc) { _doc = doc; }
        public string DocumentSubTypeID => _doc.SubTypeId;
    }

    public partial class DocumentDescriptorImpl : DocumentDescriptor
    {
        public DocumentDescriptorImpl(DocumentImpl doc) { Document = doc; }
        public DocumentImpl Document { get; }
        public string FullDocumentName => Document.FullDocumentName;
        public object ReferencedDocument => Document;
    }

    public partial class DocumentInterestsImpl : DocumentInterests
    {
        public List<string> ClientIds { get; } = new List<string>();
        public bool HasInterest(string ClientId) =>
            ClientIds.Any(id => string.Equals(id.Trim('{', '}'), (ClientId ?? "").Trim('{', '}'), StringComparison.OrdinalIgnoreCase));
    }

    public partial class UnitsOfMeasureImpl : UnitsOfMeasure
    {
        private readonly DocumentImpl _doc;
        public UnitsOfMeasureImpl(DocumentImpl doc) { _doc = doc; }
        private UnitsTypeEnum _length = UnitsTypeEnum.kMillimeterLengthUnits;
        public UnitsTypeEnum LengthUnits { get => _length; set { _length = value; _doc.Dirty = true; } }
        public UnitsTypeEnum AngleUnits { get; set; } = UnitsTypeEnum.kRadianAngleUnits;
        public int LengthDisplayPrecision { get; set; } = 3;
        /// <summary>The length unit as the XML writes it ("mm", "in").</summary>
        public string LengthUnitName => Units.NameOf(_length);
        public double ConvertUnits(double Value, UnitsTypeEnum InputUnits, UnitsTypeEnum OutputUnits) =>
            Value * Units.Factor(Units.NameOf(InputUnits)) / Units.Factor(Units.NameOf(OutputUnits));
    }

    // ------------------------------------------------------------------ property sets

    public partial class PropertySetsImpl : PropertySets, IEnumerable
    {
        public PropertySetsImpl(DocumentImpl doc)
        {
            Document = doc;
            foreach (var s in StandardSets) List.Add(new PropertySetImpl(this, s.Name, s.Id));
        }

        public static readonly (string Name, string Id)[] StandardSets =
        {
            ("Inventor Summary Information", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}"),
            ("Inventor Document Summary Information", "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}"),
            ("Design Tracking Properties", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}"),
            ("Inventor User Defined Properties", "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}"),
        };
        public const string CustomSetId = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}";
        public const string DesignTrackingId = "{32853F0F-3444-11D1-9E93-0060B03C1CA6}";

        public DocumentImpl Document { get; }
        public List<PropertySetImpl> List { get; } = new List<PropertySetImpl>();
        public int Count => List.Count;

        /// <summary>The set with that name or GUID (null when absent).</summary>
        public PropertySetImpl Find(string nameOrId) => List.FirstOrDefault(s =>
            string.Equals(s.Name, nameOrId, StringComparison.OrdinalIgnoreCase) || string.Equals(s.InternalName, nameOrId, StringComparison.OrdinalIgnoreCase));

        public PropertySetImpl Custom => Find(CustomSetId);

        /// <summary>By display name or GUID; throws when absent.</summary>
        public PropertySet this[string Name] => Find(Name) ?? throw new ArgumentException("No property set " + Name + ".");

        public PropertySet Add(string Name, string InternalName = null)
        {
            if (Find(Name) != null) throw new ArgumentException("The property set " + Name + " exists.");
            var set = new PropertySetImpl(this, Name, InternalName ?? Guid.NewGuid().ToString("B").ToUpperInvariant());
            List.Add(set);
            Document.Dirty = true;
            return set;
        }

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class PropertySetImpl : PropertySet
    {
        public PropertySetImpl(PropertySetsImpl parent, string name, string internalName)
        {
            Parent = parent; Name = name; InternalName = internalName;
        }

        public PropertySetsImpl Parent { get; }
        public string Name { get; }
        public string DisplayName => Name;
        public string InternalName { get; }
        public List<PropertyImpl> List { get; } = new List<PropertyImpl>();
        public int Count => List.Count;

        /// <summary>The property with that name (null when absent).</summary>
        public PropertyImpl Find(string name) => List.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));

        /// <summary>Throws when the property is absent (the code catches it and adds the property).</summary>
        public Property this[string Name] => Find(Name) ?? throw new ArgumentException("No property " + Name + " in " + this.Name + ".");

        public Property ItemByPropId(int PropId) =>
            List.FirstOrDefault(p => p.PropId == PropId) ?? throw new ArgumentException("No property with id " + PropId + " in " + Name + ".");

        /// <summary>Value first, then name, as the host has it; throws when the name exists.</summary>
        public Property Add(object Value, string Name) => Add(Value, Name, 0);

        public Property Add(object Value, string Name, int PropId)
        {
            if (Find(Name) != null) throw new ArgumentException("The property " + Name + " exists in " + this.Name + ".");
            if (PropId == 0) PropId = Math.Max(1, List.Count == 0 ? 1 : List.Max(p => p.PropId)) + 1;
            var p = new PropertyImpl(this, Name, PropId, Value);
            List.Add(p);
            Parent.Document.Dirty = true;
            return p;
        }

        public void Remove(PropertyImpl property) { if (List.Remove(property)) Parent.Document.Dirty = true; }

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class PropertyImpl : Property
    {
        public PropertyImpl(PropertySetImpl parent, string name, int propId, object value)
        {
            Parent = parent; Name = name; PropId = propId; RawValue = value;
        }

        public PropertySetImpl Parent { get; }
        public string Name { get; }
        public string DisplayName => Name;
        public int PropId { get; }
        /// <summary>The value as stored; a string starting with "=" is a formula (see Value).</summary>
        public object RawValue { get; set; }

        /// <summary>A text of the form "=...&lt;Name&gt;..." gives the text with each &lt;Name&gt;
        /// replaced by that property's value (any set of the document) or that parameter's value.</summary>
        public object Value
        {
            get => RawValue is string s && s.StartsWith("=") ? Evaluate(s.Substring(1)) : RawValue;
            set { RawValue = value; Parent.Parent.Document.Dirty = true; }
        }

        public string Expression => RawValue is IFormattable f ? f.ToString(null, CultureInfo.CurrentCulture) : (RawValue?.ToString() ?? "");

        private string Evaluate(string formula)
        {
            var doc = Parent.Parent.Document;
            return Regex.Replace(formula, "<([^<>]+)>", m =>
            {
                string name = m.Groups[1].Value;
                foreach (var set in doc.PropertySetsImpl.List)
                {
                    var p = set.Find(name);
                    if (p != null && !ReferenceEquals(p, this)) return Convert.ToString(p.Value, CultureInfo.CurrentCulture);
                }
                var param = (doc as PartDocumentImpl)?.Definition.ParametersImpl.Find(name);
                if (param != null) return param.FormattedValue();
                return m.Value;
            });
        }

        public override string ToString() => Name + "=" + Value;
    }

    // ------------------------------------------------------------------ units and parameters

    /// <summary>Unit names and their factors to database units (cm, rad).</summary>
    public static class Units
    {
        public static double Factor(string unit)
        {
            switch ((unit ?? "").Trim().ToLowerInvariant())
            {
                case "mm": return 0.1;
                case "cm": return 1;
                case "m": return 100;
                case "in": case "inch": return 2.54;
                case "ft": return 30.48;
                case "deg": return Math.PI / 180;
                default: return 1; // rad, ul, unitless
            }
        }

        /// <summary>Unit codes (UnitsTypeEnum numbers of the host) the code passes as Integers.</summary>
        public static string FromCode(string units)
        {
            switch ((units ?? "").Trim())
            {
                case "11268": return "cm";
                case "11269": return "mm";
                case "11270": return "m";
                case "11272": return "in";
                case "11273": return "ft";
                case "11266": return "ul";
                case "0": case "": return "ul";
                default: return units.Trim();
            }
        }

        public static string NameOf(UnitsTypeEnum u) => u == UnitsTypeEnum.kInchLengthUnits ? "in" : u == UnitsTypeEnum.kCentimeterLengthUnits ? "cm" : "mm";
        public static UnitsTypeEnum Parse(string name) => name == "in" ? UnitsTypeEnum.kInchLengthUnits : UnitsTypeEnum.kMillimeterLengthUnits;

        public static double ParseNumber(string text)
        {
            text = text.Trim();
            if (!text.Contains(".") && text.Contains(",")) text = text.Replace(',', '.');
            return double.Parse(text, NumberStyles.Float, CultureInfo.InvariantCulture);
        }

        public static string Number(double value) => value.ToString("0.########", CultureInfo.InvariantCulture);
    }

    public partial class ParametersImpl : Parameters
    {
        public ParametersImpl(DocumentImpl doc)
        {
            Document = doc;
            UserParametersImpl = new UserParametersImpl(this);
        }

        public DocumentImpl Document { get; }
        /// <summary>Model parameters (e.g. Thickness).</summary>
        public List<ParameterImpl> Model { get; } = new List<ParameterImpl>();
        public UserParametersImpl UserParametersImpl { get; }
        public UserParameters UserParameters => UserParametersImpl;

        public IEnumerable<ParameterImpl> All => Model.Concat(UserParametersImpl.List);
        public int Count => All.Count();
        /// <summary>1-based over model then user parameters.</summary>
        public Parameter this[int Index] => All.ElementAt(Index - 1);
        public ParameterImpl Find(string name) => All.FirstOrDefault(p => p.Name == name);
        public IEnumerator GetEnumerator() => All.ToList().GetEnumerator();
    }

    public partial class UserParametersImpl : UserParameters
    {
        public UserParametersImpl(ParametersImpl parent) { Parent = parent; }
        public ParametersImpl Parent { get; }
        public List<ParameterImpl> List { get; } = new List<ParameterImpl>();
        public int Count => List.Count;

        /// <summary>Throws when absent.</summary>
        public UserParameter this[string Name] =>
            (UserParameter)List.FirstOrDefault(p => p.Name == Name) ?? throw new ArgumentException("No user parameter " + Name + ".");

        /// <summary>Units: a unit code of the host (11269 mm, 11272 in, 0 unitless).</summary>
        public UserParameter AddByExpression(string Name, string Expression, int Units)
        {
            if (Parent.Find(Name) != null) throw new ArgumentException("A parameter " + Name + " exists.");
            var p = new UserParameterImpl(Parent.Document, Name, StandIn.Units.FromCode(Units.ToString(CultureInfo.InvariantCulture)));
            p.Expression = Expression;
            List.Add(p);
            Parent.Document.Dirty = true;
            return p;
        }

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    /// <summary>A parameter: Value in database units (cm for lengths), Expression as text
    /// "number unit" (a bare number is read in the parameter's units) or another parameter's name.
    /// When exposed, a custom property of its name holds its formatted value.</summary>
    public partial class ParameterImpl : Parameter
    {
        public ParameterImpl(DocumentImpl doc, string name, string units)
        {
            Document = doc; Name = name; _units = units ?? "ul";
            CustomPropertyFormatImpl = new CustomPropertyFormatImpl(this);
        }

        public DocumentImpl Document { get; }
        public string Name { get; }
        public string Comment { get; set; } = "";
        public CustomPropertyFormatImpl CustomPropertyFormatImpl { get; }
        public CustomPropertyFormat CustomPropertyFormat => CustomPropertyFormatImpl;

        private string _units;
        /// <summary>Unit name ("mm", "in", "ul", "deg"); a unit code (11269, 11272) is taken too.</summary>
        public string Units
        {
            get => _units;
            set { _units = StandIn.Units.FromCode(value); _expression = Units_Expression(_value); Changed(); }
        }

        private double _value;
        private string _expression = "0";
        public double Value
        {
            get => _value;
            set { _value = value; _expression = Units_Expression(value); Changed(); }
        }

        public string Expression
        {
            get => _expression;
            set
            {
                _value = Evaluate(value);
                // A bare number is read in the parameter's units and kept with them, as the host does.
                _expression = Regex.IsMatch(value.Trim(), @"^[-+]?[0-9.,eE+-]+$") ? Units_Expression(_value) : value.Trim();
                Changed();
            }
        }

        private bool _exposed;
        public bool ExposedAsProperty
        {
            get => _exposed;
            set { _exposed = value; Changed(); }
        }

        /// <summary>Sets expression and value as read from a file (no property sync, not dirty).</summary>
        public void Load(string expression, bool exposed)
        {
            _expression = expression; _value = Evaluate(expression); _exposed = exposed;
        }

        private string Units_Expression(double value) =>
            StandIn.Units.Number(value / StandIn.Units.Factor(_units)) + (_units == "ul" ? "" : " " + _units);

        private double Evaluate(string expression)
        {
            string text = (expression ?? "").Trim();
            var m = Regex.Match(text, @"^([-+]?[0-9]*[.,]?[0-9]+(?:[eE][-+]?[0-9]+)?)\s*([A-Za-z]*)$");
            if (m.Success)
            {
                string unit = m.Groups[2].Value.Length > 0 ? m.Groups[2].Value : _units;
                return StandIn.Units.ParseNumber(m.Groups[1].Value) * StandIn.Units.Factor(unit);
            }
            var other = (Document as PartDocumentImpl)?.Definition.ParametersImpl.Find(text);
            if (other != null && !ReferenceEquals(other, this)) return other.Value;
            throw new ArgumentException("The expression \"" + expression + "\" is not valid for " + Name + ".");
        }

        /// <summary>The value as the exposed property shows it (format of CustomPropertyFormat).</summary>
        public string FormattedValue()
        {
            var f = CustomPropertyFormatImpl;
            string unit = string.IsNullOrEmpty(f.Units) ? _units : f.Units;
            double v = _value / StandIn.Units.Factor(unit);
            int digits = f.Precision == CustomPropertyPrecisionEnum.kZeroDecimalPlacePrecision ? 0
                : f.Precision == CustomPropertyPrecisionEnum.kOneDecimalPlacePrecision ? 1 : 2;
            string s = v.ToString("F" + digits, CultureInfo.CurrentCulture);
            string sep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            if (!f.ShowTrailingZeros && s.Contains(sep)) s = s.TrimEnd('0').TrimEnd(sep.ToCharArray());
            if (f.ShowUnitsString && unit != "ul") s += " " + unit;
            return s;
        }

        /// <summary>Marks the document changed and keeps the exposed property in step.</summary>
        public void Changed()
        {
            Document.Dirty = true;
            var custom = Document.PropertySetsImpl.Custom;
            var p = custom.Find(Name);
            if (_exposed)
            {
                if (p == null) custom.Add(FormattedValue(), Name);
                else p.RawValue = FormattedValue();
            }
            else if (p != null && p.ExposedFrom == this) custom.Remove(p);
            if (_exposed) custom.Find(Name).ExposedFrom = this;
        }

        public override string ToString() => Name + "=" + _expression;
    }

    public partial class PropertyImpl
    {
        /// <summary>The parameter this property shows, when it is an exposed parameter.</summary>
        public ParameterImpl ExposedFrom { get; set; }
    }

    public partial class UserParameterImpl : ParameterImpl, UserParameter
    {
        public UserParameterImpl(DocumentImpl doc, string name, string units) : base(doc, name, units) { }
    }

    public partial class CustomPropertyFormatImpl : CustomPropertyFormat
    {
        private readonly ParameterImpl _p;
        public CustomPropertyFormatImpl(ParameterImpl p) { _p = p; }
        private CustomPropertyPrecisionEnum _precision = CustomPropertyPrecisionEnum.kTwoDecimalPlacesPrecision;
        private bool _trailing = true, _units = true;
        private string _unit = "";
        public CustomPropertyPrecisionEnum Precision { get => _precision; set { _precision = value; Update(); } }
        public bool ShowTrailingZeros { get => _trailing; set { _trailing = value; Update(); } }
        public bool ShowUnitsString { get => _units; set { _units = value; Update(); } }
        /// <summary>Unit of the shown value ("" = the parameter's); a unit code is taken too.</summary>
        public string Units { get => _unit; set { _unit = StandIn.Units.FromCode(value); Update(); } }
        /// <summary>Sets the format as read from a file (no sync).</summary>
        public void Load(CustomPropertyPrecisionEnum precision, bool trailing, bool units, string unit)
        {
            _precision = precision; _trailing = trailing; _units = units; _unit = unit ?? "";
        }
        private void Update() { if (_p.ExposedAsProperty) _p.Changed(); else _p.Document.Dirty = true; }
    }

    // ------------------------------------------------------------------ part definitions

    public partial class PartComponentDefinitionImpl : PartComponentDefinition
    {
        public PartComponentDefinitionImpl(PartDocumentImpl doc)
        {
            DocumentImpl = doc;
            ParametersImpl = new ParametersImpl(doc);
            ReferenceComponentsImpl = new ReferenceComponentsImpl();
        }

        public PartDocumentImpl DocumentImpl { get; }
        public object Document => DocumentImpl;
        public PropertySets PropertySets => DocumentImpl.PropertySets;
        public ParametersImpl ParametersImpl { get; private set; }
        public Parameters Parameters => ParametersImpl;
        public MaterialImpl MaterialImpl { get; set; } = new MaterialImpl("Default", 1.0);
        public Material Material => MaterialImpl;
        /// <summary>Unset (null) reads as the normal structure.</summary>
        public BOMStructureEnum? BOMStructureValue { get; set; }
        public BOMStructureEnum BOMStructure
        {
            get => BOMStructureValue ?? BOMStructureEnum.kNormalBOMStructure;
            set { BOMStructureValue = value; DocumentImpl.Dirty = true; }
        }
        public ReferenceComponentsImpl ReferenceComponentsImpl { get; }
        public ReferenceComponents ReferenceComponents => ReferenceComponentsImpl;
        /// <summary>Solid volume (cm3) from the file's MassProperties element; sheet metal computes it.</summary>
        public double VolumeFromFile { get; set; }
        public virtual double Volume => VolumeFromFile;
        public MassProperties MassProperties => new MassPropertiesImpl(Volume * MaterialImpl.Density / 1000.0);
        public bool IsModelStateFactory => false;
        public bool IsModelStateMember => false;
        public object FactoryDocument => DocumentImpl;

        internal void CopyFrom(PartComponentDefinitionImpl other)
        {
            ParametersImpl = other.ParametersImpl;
            VolumeFromFile = other.VolumeFromFile;
            MaterialImpl = other.MaterialImpl;
            BOMStructureValue = other.BOMStructureValue;
        }
    }

    public partial class MassPropertiesImpl : MassProperties
    {
        public MassPropertiesImpl(double mass) { Mass = mass; }
        /// <summary>kg.</summary>
        public double Mass { get; }
    }

    public partial class MaterialImpl : Material
    {
        public MaterialImpl(string name, double density) { Name = name; Density = density; }
        public string Name { get; set; }
        /// <summary>g/cm3.</summary>
        public double Density { get; set; }
    }

    public partial class ReferenceComponentsImpl : ReferenceComponents
    {
        public DerivedPartComponentsImpl DerivedPartComponentsImpl { get; } = new DerivedPartComponentsImpl();
        public DerivedPartComponents DerivedPartComponents => DerivedPartComponentsImpl;
    }

    /// <summary>Derived-part components (the samples have none).</summary>
    public partial class DerivedPartComponentsImpl : DerivedPartComponents
    {
        public List<DerivedPartComponent> List { get; } = new List<DerivedPartComponent>();
        public int Count => List.Count;
        public DerivedPartComponent this[int Index] => List[Index - 1];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class SheetMetalComponentDefinitionImpl : PartComponentDefinitionImpl, SheetMetalComponentDefinition
    {
        public SheetMetalComponentDefinitionImpl(PartDocumentImpl doc) : base(doc)
        {
            FlatPatternImpl = new FlatPatternImpl(this);
        }

        /// <summary>Name of the thickness parameter.</summary>
        public string ThicknessParameterName { get; set; } = "Thickness";
        public Parameter Thickness =>
            ParametersImpl.Find(ThicknessParameterName) ?? throw new InvalidOperationException("The part has no parameter " + ThicknessParameterName + ".");

        /// <summary>The flat-pattern geometry (read from the file even before the part is unfolded).</summary>
        public FlatPatternImpl FlatPatternImpl { get; }
        public bool HasFlatPattern { get; set; }
        public FlatPattern FlatPattern => HasFlatPattern ? FlatPatternImpl : null;
        /// <summary>True while the flat pattern is being edited (after Unfold or Edit).</summary>
        public bool InFlatEdit { get; set; }

        /// <summary>Creates the flat pattern from the file's unfolded geometry and enters its edit.</summary>
        public void Unfold()
        {
            if (FlatPatternImpl.Outline.Count < 3) throw new InvalidOperationException("The part has no unfolded geometry to make a flat pattern from.");
            if (!HasFlatPattern) { HasFlatPattern = true; DocumentImpl.Dirty = true; }
            InFlatEdit = true;
        }

        /// <summary>Flat area (outline less holes) times thickness, cm3.</summary>
        public override double Volume
        {
            get
            {
                var f = FlatPatternImpl;
                if (f.Outline.Count < 3) return VolumeFromFile;
                double area = 0;
                for (int i = 0; i < f.Outline.Count; i++)
                {
                    var a = f.Outline[i]; var b = f.Outline[(i + 1) % f.Outline.Count];
                    area += a.X * b.Y - b.X * a.Y;
                }
                area = Math.Abs(area) / 2 - f.Holes.Sum(h => Math.PI * h.Diameter * h.Diameter / 4);
                return area * f.ThicknessValue;
            }
        }

        public bool HasMultipleSolidBodies { get; set; }
        public bool IsiPartMember => false;
        public bool UseSheetMetalStyleThickness { get; set; }
        public BendsImpl BendsImpl => new BendsImpl(FlatPatternImpl.BendLines.Count);
        public Bends Bends => BendsImpl;
    }

    public partial class BendsImpl : Bends
    {
        public BendsImpl(int count) { Count = count; }
        public int Count { get; }
    }

    /// <summary>A point of the flat outline (cm).</summary>
    public class FlatPoint
    {
        public FlatPoint(double x, double y) { X = x; Y = y; }
        public double X { get; set; }
        public double Y { get; set; }
    }

    /// <summary>A round hole of the flat pattern (centre and diameter, cm).</summary>
    public class FlatHole
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Diameter { get; set; }
    }

    /// <summary>A bend line of the flat pattern (cm; angle in radians).</summary>
    public class FlatBendLine
    {
        public double X1 { get; set; }
        public double Y1 { get; set; }
        public double X2 { get; set; }
        public double Y2 { get; set; }
        public bool IsDirectionUp { get; set; } = true;
        public double Angle { get; set; } = Math.PI / 2;
        public double InnerRadius { get; set; }
    }

    public partial class FlatPatternImpl : FlatPattern
    {
        public FlatPatternImpl(SheetMetalComponentDefinitionImpl definition) { Definition = definition; }
        public SheetMetalComponentDefinitionImpl Definition { get; }
        public List<FlatPoint> Outline { get; } = new List<FlatPoint>();
        public List<FlatHole> Holes { get; } = new List<FlatHole>();
        public List<FlatBendLine> BendLines { get; } = new List<FlatBendLine>();

        public double MinX => Outline.Count == 0 ? 0 : Outline.Min(p => p.X);
        public double MaxX => Outline.Count == 0 ? 0 : Outline.Max(p => p.X);
        public double MinY => Outline.Count == 0 ? 0 : Outline.Min(p => p.Y);
        public double MaxY => Outline.Count == 0 ? 0 : Outline.Max(p => p.Y);
        /// <summary>Extent along X (cm).</summary>
        public double Length => MaxX - MinX;
        /// <summary>Extent along Y (cm).</summary>
        public double Width => MaxY - MinY;
        public double ThicknessValue { get { try { return Definition.Thickness.Value; } catch (InvalidOperationException) { return 0; } } }
        public Box RangeBox => new BoxImpl(new PointImpl(MinX, MinY, 0), new PointImpl(MaxX, MaxY, ThicknessValue));

        public void Edit() => Definition.InFlatEdit = true;
        public void ExitEdit() => Definition.InFlatEdit = false;
    }

    public partial class BoxImpl : Box
    {
        public BoxImpl(Point min, Point max) { MinPoint = min; MaxPoint = max; }
        public Point MinPoint { get; }
        public Point MaxPoint { get; }
    }

    public partial class PointImpl : Point
    {
        public PointImpl(double x, double y, double z) { X = x; Y = y; Z = z; }
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
    }

    // ------------------------------------------------------------------ assemblies

    public partial class AssemblyComponentDefinitionImpl : AssemblyComponentDefinition
    {
        public AssemblyComponentDefinitionImpl(AssemblyDocumentImpl doc)
        {
            DocumentImpl = doc;
            OccurrencesImpl = new ComponentOccurrencesImpl(this);
            ParametersImpl = new ParametersImpl(doc);
        }
        public AssemblyDocumentImpl DocumentImpl { get; }
        public object Document => DocumentImpl;
        public PropertySets PropertySets => DocumentImpl.PropertySets;
        public ComponentOccurrencesImpl OccurrencesImpl { get; }
        public ComponentOccurrences Occurrences => OccurrencesImpl;
        public ParametersImpl ParametersImpl { get; }
        public Parameters Parameters => ParametersImpl;
        public BOMStructureEnum? BOMStructureValue { get; set; }
        public BOMStructureEnum BOMStructure
        {
            get => BOMStructureValue ?? BOMStructureEnum.kNormalBOMStructure;
            set { BOMStructureValue = value; DocumentImpl.Dirty = true; }
        }
    }

    public partial class ComponentOccurrencesImpl : ComponentOccurrences
    {
        public ComponentOccurrencesImpl(AssemblyComponentDefinitionImpl definition) { Definition = definition; }
        public AssemblyComponentDefinitionImpl Definition { get; }
        /// <summary>Top-level occurrences of this assembly.</summary>
        public List<ComponentOccurrenceImpl> List { get; } = new List<ComponentOccurrenceImpl>();
        public int Count => List.Count;
        public ComponentOccurrence this[int Index] => List[Index - 1];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();

        /// <summary>Occurrences at every level (sub-assemblies' occurrences as children of theirs).</summary>
        public IEnumerable<ComponentOccurrenceImpl> AllOccurrences()
        {
            foreach (var o in List)
            {
                yield return o;
                foreach (var sub in o.AllSubOccurrences()) yield return sub;
            }
        }

        /// <summary>Every occurrence, at any level, of that document.</summary>
        public ComponentOccurrencesEnumerator AllReferencedOccurrences(Document Document) =>
            new ComponentOccurrencesEnumeratorImpl(AllOccurrences().Where(o => ReferenceEquals(o.ReferencedDocument, Document)));
    }

    public partial class ComponentOccurrencesEnumeratorImpl : ComponentOccurrencesEnumerator
    {
        public ComponentOccurrencesEnumeratorImpl(IEnumerable<ComponentOccurrenceImpl> items) { List = items.ToList(); }
        public List<ComponentOccurrenceImpl> List { get; }
        public int Count => List.Count;
        public ComponentOccurrence this[int Index] => List[Index - 1];
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public partial class ComponentOccurrenceImpl : ComponentOccurrence
    {
        public ComponentOccurrenceImpl(AssemblyDocumentImpl owner, ComponentOccurrenceImpl parent, string name, DocumentImpl referenced)
        {
            Owner = owner; Parent = parent; Name = name; ReferencedDocument = referenced;
            _descriptor = new DocumentDescriptorImpl(referenced);
        }

        /// <summary>The top assembly this occurrence is seen in.</summary>
        public AssemblyDocumentImpl Owner { get; }
        public ComponentOccurrenceImpl Parent { get; }
        public string Name { get; set; }
        public DocumentImpl ReferencedDocument { get; }
        /// <summary>File as the assembly names it (relative to the assembly's folder when it can be).</summary>
        public string FileAsWritten { get; set; }
        /// <summary>Translation (cm) from the assembly origin.</summary>
        public double[] Position { get; set; } = new double[3];
        public bool Suppressed { get; set; }
        public bool Visible { get; set; } = true;
        public bool Grounded { get; set; }
        public BOMStructureEnum? BOMStructureValue { get; set; }
        public BOMStructureEnum BOMStructure =>
            BOMStructureValue ?? (Definition != null ? Definition.BOMStructure : BOMStructureEnum.kNormalBOMStructure);
        public ComponentOccurrence ParentOccurrence => Parent;
        public ComponentDefinition Definition => ReferencedDocument.ComponentDefinition as ComponentDefinition;
        private readonly DocumentDescriptorImpl _descriptor;
        public DocumentDescriptor ReferencedDocumentDescriptor => _descriptor;
        public bool HasBodyOverride => false;

        private List<ComponentOccurrenceImpl> _subs;
        /// <summary>Occurrences inside a sub-assembly, seen through this occurrence (same instances every time).</summary>
        public List<ComponentOccurrenceImpl> SubOccurrences
        {
            get
            {
                if (_subs == null)
                {
                    _subs = new List<ComponentOccurrenceImpl>();
                    if (ReferencedDocument is AssemblyDocumentImpl sub)
                        foreach (var o in sub.Definition.OccurrencesImpl.List)
                            _subs.Add(new ComponentOccurrenceImpl(Owner, this, o.Name, o.ReferencedDocument)
                            {
                                Suppressed = o.Suppressed, BOMStructureValue = o.BOMStructureValue, FileAsWritten = o.FileAsWritten,
                                Position = new[] { o.Position[0] + Position[0], o.Position[1] + Position[1], o.Position[2] + Position[2] },
                            });
                }
                return _subs;
            }
        }

        public IEnumerable<ComponentOccurrenceImpl> AllSubOccurrences()
        {
            foreach (var o in SubOccurrences)
            {
                yield return o;
                foreach (var s in o.AllSubOccurrences()) yield return s;
            }
        }

        public override string ToString() => Name;
    }

    // ------------------------------------------------------------------ drawings

    public partial class SheetsImpl : Sheets, IEnumerable
    {
        public SheetsImpl(DrawingDocumentImpl doc) { Document = doc; }
        public DrawingDocumentImpl Document { get; }
        public List<SheetImpl> List { get; } = new List<SheetImpl>();
        public SheetImpl ActiveSheetImpl { get; set; }
        public SheetImpl Active => ActiveSheetImpl ?? List.FirstOrDefault();
        public int Count => List.Count;
        public Sheet this[int Index] => List[Index - 1];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class SheetImpl : Sheet
    {
        public SheetImpl(DrawingDocumentImpl doc, string name)
        {
            Parent = doc; Name = name; ViewsImpl = new DrawingViewsImpl(this);
        }

        /// <summary>The drawing (read late-bound by the code as EditObject.Parent).</summary>
        public DrawingDocumentImpl Parent { get; }
        public string Name { get; set; }
        /// <summary>Size name as in the file, e.g. "A4", "A3".</summary>
        public string SizeName { get; set; } = "A4";
        public DrawingSheetSizeEnum Size =>
            Enum.TryParse("k" + SizeName + "DrawingSheetSize", out DrawingSheetSizeEnum s) ? s : default(DrawingSheetSizeEnum);
        /// <summary>"Landscape" or "Portrait".</summary>
        public string OrientationName { get; set; } = "Landscape";
        public PageOrientationTypeEnum Orientation =>
            Enum.TryParse("k" + OrientationName + "PageOrientation", out PageOrientationTypeEnum o) ? o : default(PageOrientationTypeEnum);
        /// <summary>cm.</summary>
        public double Width { get; set; }
        /// <summary>cm.</summary>
        public double Height { get; set; }
        public DrawingViewsImpl ViewsImpl { get; }
        public DrawingViews DrawingViews => ViewsImpl;
        public override string ToString() => Name;
    }

    public partial class DrawingViewsImpl : DrawingViews
    {
        public DrawingViewsImpl(SheetImpl sheet) { Sheet = sheet; }
        public SheetImpl Sheet { get; }
        public List<DrawingViewImpl> List { get; } = new List<DrawingViewImpl>();
        public int Count => List.Count;
        public DrawingView this[int Index] => List[Index - 1];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class DrawingViewImpl : DrawingView
    {
        public DrawingViewImpl(SheetImpl sheet, string name, DocumentImpl model)
        {
            Sheet = sheet; Name = name; Model = model; _descriptor = new DocumentDescriptorImpl(model);
        }
        public SheetImpl Sheet { get; }
        public string Name { get; set; }
        public DocumentImpl Model { get; }
        public string ModelAsWritten { get; set; }
        public double Scale { get; set; } = 1;
        /// <summary>"Front", "Top", "IsoTopRight", ... as in the file.</summary>
        public string Orientation { get; set; } = "Front";
        public bool DisplayTangentEdges { get; set; }
        private readonly DocumentDescriptorImpl _descriptor;
        public DocumentDescriptor ReferencedDocumentDescriptor => _descriptor;
        public override string ToString() => Name;
    }
}
