// Stands in for the CAD host's attributes (Autodesk Inventor AttributeSets on model objects and the
// document's AttributeManager that finds them). Any stand-in object can carry attribute sets by
// holding an AttributeSetsImpl(document, owner); the manager searches every such holder of the
// document. Mark features carry theirs (saved with the marks, Marks.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace Inventor.StandIn
{
    public partial class DocumentImpl
    {
        /// <summary>Every attribute-set holder of this document (registered by AttributeSetsImpl).</summary>
        public List<AttributeSetsImpl> AttributeHolders { get; } = new List<AttributeSetsImpl>();
        public AttributeManager AttributeManager => new AttributeManagerImpl(this);
    }

    public partial class AttributeManagerImpl : AttributeManager
    {
        private readonly DocumentImpl _doc;
        public AttributeManagerImpl(DocumentImpl doc) { _doc = doc; }

        private static bool Matches(string pattern, string name) =>
            string.IsNullOrEmpty(pattern) || pattern == "*" || Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(name, pattern, Microsoft.VisualBasic.CompareMethod.Text);

        private IEnumerable<AttributeSetImpl> Sets(string setName, string attributeName, string value) =>
            _doc.AttributeHolders.SelectMany(h => h.List)
                .Where(s => Matches(setName, s.Name) && s.List.Any(a => Matches(attributeName, a.Name) && (value == null || Equals(Convert.ToString(a.Value, System.Globalization.CultureInfo.InvariantCulture), value))));

        /// <summary>The objects that carry a matching set (name patterns: "*" or VB Like).</summary>
        public ObjectCollection FindObjects(string AttributeSetName, string AttributeName, string AttributeValue = null)
        {
            var result = new ObjectCollectionImpl();
            foreach (var owner in Sets(AttributeSetName, AttributeName, AttributeValue).Select(s => s.Holder.Owner).Distinct()) result.Add(owner);
            return result;
        }

        public AttributeSetsEnumerator FindAttributeSets(string AttributeSetName, string AttributeName) =>
            new AttributeSetsEnumeratorImpl(Sets(AttributeSetName, AttributeName, null).ToList());
    }

    public partial class AttributeSetsImpl : AttributeSets, IEnumerable
    {
        public AttributeSetsImpl(DocumentImpl document, object owner)
        {
            Document = document; Owner = owner;
            document.AttributeHolders.Add(this);
        }

        public DocumentImpl Document { get; }
        public object Owner { get; }
        public List<AttributeSetImpl> List { get; } = new List<AttributeSetImpl>();
        public int Count => List.Count;

        /// <summary>
        /// CopyWithOwner is accepted and ignored here, whereas in the host it decides whether the
        /// set is copied along when its owner is copied.
        /// </summary>
        public AttributeSet Add(string Name, bool CopyWithOwner = false)
        {
            if (NameIsUsed(Name)) throw new ArgumentException("An attribute set " + Name + " already exists.");
            var set = new AttributeSetImpl(this, Name);
            List.Add(set);
            Document.Dirty = true;
            return set;
        }

        public AttributeSet this[string Name] => List.FirstOrDefault(s => s.Name == Name) ?? throw new ArgumentException("No attribute set " + Name + ".");
        public bool NameIsUsed(string Name) => List.Any(s => s.Name == Name);
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();

        /// <summary>The owner is gone: its sets are no longer found.</summary>
        public void Detach() => Document.AttributeHolders.Remove(this);

        internal IEnumerable<XElement> ToXml() => List.Select(s => new XElement("AttributeSet", new XAttribute("name", s.Name),
            s.List.Select(a => new XElement("Attribute", new XAttribute("name", a.Name), new XAttribute("type", a.ValueType),
                Convert.ToString(a.Value, System.Globalization.CultureInfo.InvariantCulture)))));

        internal void ReadXml(XElement owner)
        {
            foreach (var s in owner.Elements("AttributeSet"))
            {
                var set = new AttributeSetImpl(this, (string)s.Attribute("name"));
                foreach (var a in s.Elements("Attribute"))
                {
                    var type = (ValueTypeEnum)Enum.Parse(typeof(ValueTypeEnum), (string)a.Attribute("type") ?? "kStringType");
                    // Only kDoubleType values are parsed back from the file, so every other type,
                    // integers included, comes back as a string. The host, by contrast, returns
                    // each value in its declared type.
                    object value = a.Value;
                    if (type == ValueTypeEnum.kDoubleType) value = double.Parse(a.Value, System.Globalization.CultureInfo.InvariantCulture);
                    set.List.Add(new AttributeImpl((string)a.Attribute("name"), type, value));
                }
                List.Add(set);
            }
        }
    }

    public partial class AttributeSetImpl : AttributeSet, IEnumerable
    {
        public AttributeSetImpl(AttributeSetsImpl holder, string name) { Holder = holder; Name = name; }
        public AttributeSetsImpl Holder { get; }
        public string Name { get; }
        public List<AttributeImpl> List { get; } = new List<AttributeImpl>();
        public int Count => List.Count;
        public object Parent => Holder.Owner;

        public Attribute Add(string AttributeName, ValueTypeEnum ValueType, string Value)
        {
            if (NameIsUsed(AttributeName)) throw new ArgumentException("An attribute " + AttributeName + " already exists.");
            var a = new AttributeImpl(AttributeName, ValueType, Value);
            List.Add(a);
            Holder.Document.Dirty = true;
            return a;
        }

        /// <summary>Adds the attributes; with Overwrite an existing one takes the new value, else it is refused.</summary>
        public void AddAttributes(string[] Names, ValueTypeEnum[] ValueTypes, object[] Values, bool Overwrite)
        {
            for (int i = 0; i < Names.Length; i++)
            {
                var old = List.FirstOrDefault(a => a.Name == Names[i]);
                if (old != null && !Overwrite) throw new ArgumentException("An attribute " + Names[i] + " already exists.");
                if (old != null) List.Remove(old);
                List.Add(new AttributeImpl(Names[i], ValueTypes[i], Values[i]));
            }
            Holder.Document.Dirty = true;
        }

        public void Delete()
        {
            Holder.List.Remove(this);
            Holder.Document.Dirty = true;
        }

        public Attribute this[string Name] => List.FirstOrDefault(a => a.Name == Name) ?? throw new ArgumentException("No attribute " + Name + ".");
        public bool NameIsUsed(string Name) => List.Any(a => a.Name == Name);
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class AttributeImpl : Attribute
    {
        public AttributeImpl(string name, ValueTypeEnum valueType, object value) { Name = name; ValueType = valueType; Value = value; }
        public string Name { get; }
        public ValueTypeEnum ValueType { get; }
        public object Value { get; set; }
    }

    public partial class AttributeSetsEnumeratorImpl : AttributeSetsEnumerator
    {
        private readonly List<AttributeSetImpl> _list;
        public AttributeSetsEnumeratorImpl(List<AttributeSetImpl> list) { _list = list; }
        public int Count => _list.Count;
        public IEnumerator GetEnumerator() => _list.ToList().GetEnumerator();
    }
}
