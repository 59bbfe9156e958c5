// Stand-in for BrightIdeasSoftware.OLVColumn (ObjectListView library, not served here):
// a ListView column that reads its cell value from the row's model object.
using System;
using System.Collections;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public delegate object AspectGetterDelegate(object rowObject);
    public delegate void AspectPutterDelegate(object rowObject, object newValue);
    public delegate string AspectToStringConverterDelegate(object value);
    public delegate object ImageGetterDelegate(object rowObject);
    public delegate object GroupKeyGetterDelegate(object rowObject);
    public delegate string GroupKeyToTitleConverterDelegate(object groupKey);

    public class OLVColumn : ColumnHeader
    {
        private bool isVisible = true;

        public OLVColumn() { }

        public OLVColumn(string title, string aspect)
        {
            this.Text = title;
            this.AspectName = aspect;
        }

        [DefaultValue(null)] public string AspectName { get; set; }
        [DefaultValue(null)] public string AspectToStringFormat { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AspectGetterDelegate AspectGetter { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AspectPutterDelegate AspectPutter { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AspectToStringConverterDelegate AspectToStringConverter { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ImageGetterDelegate ImageGetter { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GroupKeyGetterDelegate GroupKeyGetter { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GroupKeyToTitleConverterDelegate GroupKeyToTitleConverter { get; set; }
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IRenderer Renderer { get; set; }

        [DefaultValue(true)] public bool Groupable { get; set; } = true;
        [DefaultValue(true)] public bool Sortable { get; set; } = true;
        [DefaultValue(true)] public bool IsEditable { get; set; } = true;
        [DefaultValue(true)] public bool Hideable { get; set; } = true;
        [DefaultValue(true)] public bool Searchable { get; set; } = true;
        [DefaultValue(true)] public bool UseFiltering { get; set; } = true;
        [DefaultValue(false)] public bool FillsFreeSpace { get; set; }
        [DefaultValue(false)] public bool UseInitialLetterForGroup { get; set; }
        [DefaultValue(false)] public bool CheckBoxes { get; set; }
        [DefaultValue(false)] public bool IsButton { get; set; }
        [DefaultValue(false)] public bool TriStateCheckBoxes { get; set; }
        [DefaultValue(null)] public bool? CellEditUseWholeCell { get; set; }
        [DefaultValue(null)] public System.Drawing.Rectangle? CellPadding { get; set; }
        [DefaultValue(-1)] public int MinimumWidth { get; set; } = -1;
        [DefaultValue(-1)] public int MaximumWidth { get; set; } = -1;
        [DefaultValue(null)] public string ToolTipText { get; set; }
        [DefaultValue(null)] public HorizontalAlignment? HeaderTextAlign { get; set; }

        /// <summary>Values the user ticked in the filter menu; null or empty means no filter.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IList ValuesChosenForFiltering { get; set; }

        [Browsable(false)]
        public bool CanBeHidden { get { return this.Hideable; } }

        /// <summary>Visible columns are those the owning list puts in its Columns after RebuildColumns.</summary>
        [DefaultValue(true)]
        public bool IsVisible
        {
            get { return this.isVisible; }
            set { this.isVisible = value; }
        }

        /// <summary>Display position remembered while the column is hidden.</summary>
        [Browsable(false)]
        public int LastDisplayIndex { get; set; } = -1;

        /// <summary>The value of this column's aspect for a model.</summary>
        public object GetValue(object rowObject)
        {
            if (this.AspectGetter != null)
                return this.AspectGetter(rowObject);
            return Munger.GetValue(rowObject, this.AspectName);
        }

        /// <summary>Writes a new value of the aspect back into the model.</summary>
        public void PutValue(object rowObject, object newValue)
        {
            if (this.AspectPutter != null)
                this.AspectPutter(rowObject, newValue);
            else
                Munger.PutValue(rowObject, this.AspectName, newValue);
        }

        public string GetStringValue(object rowObject)
        {
            return this.ValueToString(this.GetValue(rowObject));
        }

        public string ValueToString(object value)
        {
            if (this.AspectToStringConverter != null)
                return this.AspectToStringConverter(value) ?? string.Empty;
            if (value == null || value == DBNull.Value)
                return string.Empty;
            if (!string.IsNullOrEmpty(this.AspectToStringFormat))
                return string.Format(this.AspectToStringFormat, value);
            return value.ToString();
        }

        public object GetImage(object rowObject)
        {
            return this.ImageGetter == null ? null : this.ImageGetter(rowObject);
        }

        public object GetGroupKey(object rowObject)
        {
            if (this.GroupKeyGetter != null)
                return this.GroupKeyGetter(rowObject);
            object value = this.GetValue(rowObject);
            if (this.UseInitialLetterForGroup)
            {
                string s = this.ValueToString(value);
                return s.Length > 0 ? s.Substring(0, 1).ToUpperInvariant() : string.Empty;
            }
            return value;
        }

        public string ConvertGroupKeyToTitle(object groupKey)
        {
            if (this.GroupKeyToTitleConverter != null)
                return this.GroupKeyToTitleConverter(groupKey);
            return this.UseInitialLetterForGroup ? (groupKey ?? string.Empty).ToString() : this.ValueToString(groupKey);
        }
    }

    /// <summary>Reads and writes dotted property/field/method paths ("Customer.Name") by reflection; unknown names read as null.</summary>
    public static class Munger
    {
        public static object GetValue(object model, string path)
        {
            if (model == null || string.IsNullOrEmpty(path))
                return null;
            object current = model;
            foreach (string part in path.Split('.'))
            {
                if (current == null)
                    return null;
                current = GetPart(current, part);
            }
            return current;
        }

        private static object GetPart(object target, string name)
        {
            const BindingFlags flags = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.FlattenHierarchy;
            Type type = target.GetType();
            PropertyInfo pi = type.GetProperty(name, flags, null, null, Type.EmptyTypes, null);
            if (pi != null)
                return pi.GetValue(target, null);
            FieldInfo fi = type.GetField(name, flags);
            if (fi != null)
                return fi.GetValue(target);
            MethodInfo mi = type.GetMethod(name, flags, null, Type.EmptyTypes, null);
            if (mi != null)
                return mi.Invoke(target, null);
            // This stub reads a name the model lacks as null, or as that key of a dictionary
            // model. The library's Munger instead shows an error text in the cell that names the
            // missing member and the model's type.
            IDictionary dict = target as IDictionary;
            // A name the model lacks leaves the cell empty.
            return dict != null && dict.Contains(name) ? dict[name] : null;
        }

        public static void PutValue(object model, string path, object value)
        {
            if (model == null || string.IsNullOrEmpty(path))
                return;
            int dot = path.LastIndexOf('.');
            object target = dot < 0 ? model : GetValue(model, path.Substring(0, dot));
            if (target == null)
                return;
            string name = path.Substring(dot + 1);
            const BindingFlags flags = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.FlattenHierarchy;
            PropertyInfo pi = target.GetType().GetProperty(name, flags, null, null, Type.EmptyTypes, null);
            if (pi != null && pi.CanWrite)
            {
                pi.SetValue(target, ConvertTo(value, pi.PropertyType), null);
                return;
            }
            FieldInfo fi = target.GetType().GetField(name, flags);
            if (fi != null)
                fi.SetValue(target, ConvertTo(value, fi.FieldType));
        }

        private static object ConvertTo(object value, Type type)
        {
            if (value == null || type.IsInstanceOfType(value))
                return value;
            Type inner = Nullable.GetUnderlyingType(type) ?? type;
            if (value is string && ((string)value).Length == 0 && inner != typeof(string))
                return type.IsValueType && Nullable.GetUnderlyingType(type) == null ? Activator.CreateInstance(type) : null;
            return inner.IsEnum ? Enum.Parse(inner, value.ToString()) : Convert.ChangeType(value, inner);
        }
    }
}
