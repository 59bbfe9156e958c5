// Stand-in for the plant server: applies the XmlSerializer XML of an EF4 entity (%ADDOBJ, %MODIFOBJ,
// %DELOBJ, %ADDOBJTOOBJ) and of a syreTix SqlReq (%SQLNOREFRESH) to the database through SqlClient.
// Entity type -> table, property -> column and reference -> foreign-key column come from the model
// metadata (csdl/ssdl/msl) embedded in brideRia.exe and the plugins; without it, by name.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml;
using System.Xml.Linq;

namespace IcamServerStandIn
{
    static class EntitySql
    {
        static readonly XNamespace Xsi = "http://www.w3.org/2001/XMLSchema-instance";
        // type -> table; "type.prop" -> column; "type.nav" -> (relationship, toRole); "assoc|table|role|keyProp" -> column; type -> key props
        static Dictionary<string, string> tables = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        static Dictionary<string, string> columns = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        static Dictionary<string, string[]> navs = new Dictionary<string, string[]>(StringComparer.OrdinalIgnoreCase);
        static Dictionary<string, string> fkColumns = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        static Dictionary<string, string[]> keys = new Dictionary<string, string[]>(StringComparer.OrdinalIgnoreCase);

        static string Last(string qualified)
        {
            qualified = qualified.Replace("IsTypeOf(", "").TrimEnd(')');
            return qualified.Substring(qualified.LastIndexOf('.') + 1);
        }

        static IEnumerable<XElement> All(XDocument d, string name)
        {
            return d.Descendants().Where(e => e.Name.LocalName == name);
        }

        /// <summary>Reads the model resources of brideRia.exe and of the plugin DLLs beside it.</summary>
        public static void LoadModels(string binDir)
        {
            var files = new List<string> { Path.Combine(binDir, "brideRia.exe") };
            if (Directory.Exists(Path.Combine(binDir, "Plugins"))) files.AddRange(Directory.GetFiles(Path.Combine(binDir, "Plugins"), "*.dll"));
            foreach (string f in files.Where(File.Exists))
            {
                try
                {
                    Assembly a = Assembly.LoadFrom(f);
                    var docs = new Dictionary<string, XDocument>();
                    foreach (string r in a.GetManifestResourceNames())
                    {
                        string ext = Path.GetExtension(r).ToLower();
                        if (ext == ".csdl" || ext == ".ssdl" || ext == ".msl")
                            using (Stream s = a.GetManifestResourceStream(r)) docs[r] = XDocument.Load(s);
                    }
                    LoadModel(docs.Where(d => d.Key.EndsWith(".csdl", StringComparison.OrdinalIgnoreCase)).Select(d => d.Value),
                              docs.Where(d => d.Key.EndsWith(".ssdl", StringComparison.OrdinalIgnoreCase)).Select(d => d.Value),
                              docs.Where(d => d.Key.EndsWith(".msl", StringComparison.OrdinalIgnoreCase)).Select(d => d.Value));
                    if (docs.Count > 0) Log.Write("Model metadata read from " + Path.GetFileName(f) + ": " + docs.Count + " files");
                }
                catch (Exception ex) { Log.Write("No model from " + f + ": " + ex.Message); }
            }
        }

        static void LoadModel(IEnumerable<XDocument> csdls, IEnumerable<XDocument> ssdls, IEnumerable<XDocument> msls)
        {
            var storeTables = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (XDocument s in ssdls)
                foreach (XElement es in All(s, "EntitySet").Where(e => e.Parent.Name.LocalName == "EntityContainer"))
                    storeTables[(string)es.Attribute("Name")] = (string)es.Attribute("Table") ?? (string)es.Attribute("Name");
            Func<string, string> table = n => storeTables.ContainsKey(n) ? storeTables[n] : n;
            foreach (XDocument c in csdls)
                foreach (XElement et in All(c, "EntityType"))
                {
                    string type = (string)et.Attribute("Name");
                    if (keys.ContainsKey(type)) continue;
                    keys[type] = et.Elements().Where(e => e.Name.LocalName == "Key").Elements().Select(e => (string)e.Attribute("Name")).ToArray();
                    foreach (XElement np in et.Elements().Where(e => e.Name.LocalName == "NavigationProperty"))
                        navs[type + "." + (string)np.Attribute("Name")] = new[] { Last((string)np.Attribute("Relationship")), (string)np.Attribute("ToRole") };
                }
            foreach (XDocument m in msls)
            {
                foreach (XElement etm in All(m, "EntityTypeMapping"))
                {
                    string type = Last((string)etm.Attribute("TypeName") ?? (string)etm.Parent.Attribute("TypeName"));
                    foreach (XElement frag in etm.DescendantsAndSelf().Where(e => e.Attribute("StoreEntitySet") != null || e.Name.LocalName == "MappingFragment"))
                    {
                        string set = (string)frag.Attribute("StoreEntitySet") ?? (string)etm.Parent.Attribute("StoreEntitySet");
                        if (set != null && !tables.ContainsKey(type)) tables[type] = table(set);
                        foreach (XElement sp in frag.Elements().Where(e => e.Name.LocalName == "ScalarProperty"))
                            if (!columns.ContainsKey(type + "." + (string)sp.Attribute("Name")))
                                columns[type + "." + (string)sp.Attribute("Name")] = (string)sp.Attribute("ColumnName");
                    }
                }
                foreach (XElement asm in All(m, "AssociationSetMapping"))
                    foreach (XElement end in asm.Elements().Where(e => e.Name.LocalName == "EndProperty"))
                        foreach (XElement sp in end.Elements().Where(e => e.Name.LocalName == "ScalarProperty"))
                            fkColumns[Last((string)asm.Attribute("TypeName")) + "|" + table((string)asm.Attribute("StoreEntitySet")) + "|" + (string)end.Attribute("Name") + "|" + (string)sp.Attribute("Name")] = (string)sp.Attribute("ColumnName");
            }
        }

        /// <summary>One parsed entity: its table, its column values and its key columns.</summary>
        class Row
        {
            public string Type, Table;
            public Dictionary<string, string> Values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase); // null = NULL
            public Dictionary<string, string> Key = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            public Dictionary<string, Type> Schema;
        }

        static string TableOf(string type)
        {
            return tables.ContainsKey(type) ? tables[type] : type;
        }

        static string ColumnOf(string type, string prop)
        {
            return columns.ContainsKey(type + "." + prop) ? columns[type + "." + prop] : prop;
        }

        /// <summary>Column types of a table, read from an empty SELECT; null when the table cannot be read.</summary>
        static Dictionary<string, Type> Schema(SqlConnection cn, string table)
        {
            try
            {
                using (SqlCommand cmd = new SqlCommand("SELECT * FROM [" + table + "] WHERE 1=0", cn))
                using (SqlDataReader r = cmd.ExecuteReader())
                {
                    var d = new Dictionary<string, Type>(StringComparer.OrdinalIgnoreCase);
                    for (int i = 0; i < r.FieldCount; i++) d[r.GetName(i)] = r.GetFieldType(i);
                    return d;
                }
            }
            catch (Exception ex) { Log.Write("Schema of " + table + ": " + ex.Message); return null; }
        }

        static Dictionary<string, string> KeyValues(XElement entityKey)
        {
            var d = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            if (entityKey != null)
                foreach (XElement m in entityKey.Descendants().Where(e => e.Name.LocalName == "EntityKeyMember"))
                    d[(string)m.Elements().First(e => e.Name.LocalName == "Key")] = (string)m.Elements().First(e => e.Name.LocalName == "Value");
            return d;
        }

        /// <summary>A reference's foreign-key column: from the association mapping, else ID&lt;name&gt; / &lt;name&gt;ID by name.</summary>
        static string FkColumn(Row row, string nav, string keyProp)
        {
            string[] rel;
            string col;
            if (navs.TryGetValue(row.Type + "." + nav, out rel) && fkColumns.TryGetValue(rel[0] + "|" + row.Table + "|" + rel[1] + "|" + keyProp, out col))
                return col;
            string bare = nav.StartsWith("T_") ? nav.Substring(2) : nav;
            foreach (string c in new[] { "ID" + bare, bare + "ID", "ID" + nav, nav + "ID", bare + keyProp })
                if (row.Schema != null && row.Schema.ContainsKey(c)) return c;
            return null;
        }

        static Row Parse(SqlConnection cn, string xml)
        {
            XElement root = XDocument.Parse(xml).Root;
            Row row = new Row { Type = root.Name.LocalName };
            row.Table = TableOf(row.Type);
            row.Schema = Schema(cn, row.Table);
            foreach (var kv in KeyValues(root.Elements().FirstOrDefault(e => e.Name.LocalName == "EntityKey")))
                row.Key[ColumnOf(row.Type, kv.Key)] = kv.Value;
            foreach (XElement e in root.Elements())
            {
                string name = e.Name.LocalName;
                if (name == "EntityKey" || name == "EntityState") continue;
                bool isRef = name.EndsWith("Reference") && (navs.ContainsKey(row.Type + "." + name.Substring(0, name.Length - 9)) || e.HasElements || e.IsEmpty);
                if (isRef)
                {
                    // An entity of the context (it carries its EntityKey) sends each reference it holds with the
                    // reference's key: one without a key was cleared, and its foreign key becomes NULL.
                    var refKey = KeyValues(e.Elements().FirstOrDefault(x => x.Name.LocalName == "EntityKey"));
                    string cleared = refKey.Count == 0 && row.Key.Count > 0 ? FkColumn(row, name.Substring(0, name.Length - 9), "ID") : null;
                    if (cleared != null) row.Values[cleared] = null;
                    foreach (var kv in refKey)
                    {
                        string col = FkColumn(row, name.Substring(0, name.Length - 9), kv.Key);
                        if (col != null) row.Values[col] = kv.Value;
                    }
                    continue;
                }
                if (e.HasElements) continue;
                string column = ColumnOf(row.Type, name);
                if (row.Schema != null && !row.Schema.ContainsKey(column)) continue;
                row.Values[column] = (string)e.Attribute(Xsi + "nil") == "true" ? null : e.Value;
            }
            if (row.Key.Count == 0)
            {
                string[] k;
                if (keys.TryGetValue(row.Type, out k)) foreach (string p in k) row.Key[ColumnOf(row.Type, p)] = row.Values.ContainsKey(ColumnOf(row.Type, p)) ? row.Values[ColumnOf(row.Type, p)] : null;
                else foreach (string c in row.Values.Keys.Where(c => IsIdentityName(row.Type, c))) row.Key[c] = row.Values[c];
            }
            return row;
        }

        /// <summary>Store-generated keys by the model's naming: ID, &lt;Type&gt;ID, or an abbreviated Xxx_Yyy_ID.</summary>
        static bool IsIdentityName(string type, string column)
        {
            return column.Equals("ID", StringComparison.OrdinalIgnoreCase)
                || column.Equals(type.Replace("_", "") + "ID", StringComparison.OrdinalIgnoreCase)
                || column.EndsWith("_ID", StringComparison.OrdinalIgnoreCase);
        }

        static object Convert(string text, Type t)
        {
            if (text == null) return DBNull.Value;
            if (t == null || t == typeof(string)) return text;
            if (t == typeof(DateTime)) return XmlConvert.ToDateTime(text, XmlDateTimeSerializationMode.RoundtripKind);
            if (t == typeof(bool)) return XmlConvert.ToBoolean(text);
            if (t == typeof(Guid)) return new Guid(text);
            if (t == typeof(byte[])) return System.Convert.FromBase64String(text);
            return System.Convert.ChangeType(text, t, CultureInfo.InvariantCulture);
        }

        static void Add(SqlCommand cmd, string name, string text, Row row, string column)
        {
            Type t = null;
            if (row.Schema != null) row.Schema.TryGetValue(column, out t);
            cmd.Parameters.AddWithValue(name, Convert(text, t));
        }

        static string Where(SqlCommand cmd, Row row)
        {
            if (row.Key.Count == 0) throw new Exception("No key for " + row.Type);
            int i = 0;
            return " WHERE " + string.Join(" AND ", row.Key.Select(k => { Add(cmd, "@k" + i, k.Value, row, k.Key); return "[" + k.Key + "] = @k" + i++; }));
        }

        /// <summary>INSERT; a store-generated key sent as 0 is left to the database and its new value returned.</summary>
        public static string Insert(SqlConnection cn, string xml)
        {
            Row row = Parse(cn, xml);
            return Insert(cn, row);
        }

        static string Insert(SqlConnection cn, Row row)
        {
            string identity = row.Key.Count == 1 && row.Key.Values.First() == "0" ? row.Key.Keys.First() : null;
            var cols = row.Values.Keys.Where(c => !c.Equals(identity, StringComparison.OrdinalIgnoreCase)).ToList();
            using (SqlCommand cmd = new SqlCommand("", cn))
            {
                for (int i = 0; i < cols.Count; i++) Add(cmd, "@p" + i, row.Values[cols[i]], row, cols[i]);
                cmd.CommandText = "INSERT INTO [" + row.Table + "] (" + string.Join(", ", cols.Select(c => "[" + c + "]")) + ") VALUES ("
                    + string.Join(", ", cols.Select((c, i) => "@p" + i)) + ")" + (identity != null ? "; SELECT SCOPE_IDENTITY()" : "");
                if (identity == null)
                {
                    cmd.ExecuteNonQuery();
                    return row.Key.Count > 0 ? row.Key.Values.First() : "0";
                }
                object id = cmd.ExecuteScalar();
                return System.Convert.ToInt64(id, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
            }
        }

        public static void Update(SqlConnection cn, string xml)
        {
            Row row = Parse(cn, xml);
            var cols = row.Values.Keys.Where(c => !row.Key.ContainsKey(c)).ToList();
            using (SqlCommand cmd = new SqlCommand("", cn))
            {
                for (int i = 0; i < cols.Count; i++) Add(cmd, "@p" + i, row.Values[cols[i]], row, cols[i]);
                cmd.CommandText = "UPDATE [" + row.Table + "] SET " + string.Join(", ", cols.Select((c, i) => "[" + c + "] = @p" + i)) + Where(cmd, row);
                if (cmd.ExecuteNonQuery() == 0) throw new Exception("No row of " + row.Table + " to modify");
            }
        }

        public static void Delete(SqlConnection cn, string xml)
        {
            Row row = Parse(cn, xml);
            using (SqlCommand cmd = new SqlCommand("", cn))
            {
                cmd.CommandText = "DELETE FROM [" + row.Table + "]" + Where(cmd, row);
                if (cmd.ExecuteNonQuery() == 0) throw new Exception("No row of " + row.Table + " to delete");
            }
        }

        /// <summary>
        /// %ADDOBJTOOBJ: parent entity, entity to add, collection name. The child is inserted with its
        /// reference to the parent set from the parent's key.
        /// </summary>
        public static string AddToObject(SqlConnection cn, string parentXml, string childXml, string collectionXml)
        {
            Row parent = Parse(cn, parentXml);
            Row child = Parse(cn, childXml);
            string collection = XDocument.Parse(collectionXml).Root.Value;
            string[] rel;
            string nav = parent.Type;
            if (navs.TryGetValue(parent.Type + "." + collection, out rel))
                nav = navs.Where(n => n.Key.StartsWith(child.Type + ".", StringComparison.OrdinalIgnoreCase) && n.Value[0] == rel[0])
                          .Select(n => n.Key.Substring(child.Type.Length + 1)).FirstOrDefault() ?? nav;
            foreach (var k in parent.Key)
            {
                string col = FkColumn(child, nav, k.Key);
                if (col != null) child.Values[col] = k.Value;
            }
            return Insert(cn, child);
        }

        /// <summary>%SQLNOREFRESH: the SqlReq's T-SQL with its named parameters (Variables, Types, Values by position).</summary>
        public static void RunSqlReq(SqlConnection cn, XElement req)
        {
            Func<string, List<XElement>> list = n => req.Elements().Where(e => e.Name.LocalName == n).SelectMany(e => e.Elements()).ToList();
            var names = list("Variables");
            var types = list("Types");
            var values = list("Values");
            using (SqlCommand cmd = new SqlCommand((string)req.Elements().First(e => e.Name.LocalName == "Request"), cn))
            {
                for (int i = 0; i < names.Count; i++)
                {
                    SqlParameter p = cmd.CreateParameter();
                    p.ParameterName = names[i].Value;
                    DbType t = i < types.Count ? (DbType)Enum.Parse(typeof(DbType), types[i].Value) : DbType.String;
                    p.DbType = t;
                    XElement v = i < values.Count ? values[i] : null;
                    p.Value = v == null || (string)v.Attribute(Xsi + "nil") == "true" ? (object)DBNull.Value : Convert(v.Value, ClrType(t));
                    cmd.Parameters.Add(p);
                }
                cmd.ExecuteNonQuery();
            }
        }

        static Type ClrType(DbType t)
        {
            switch (t)
            {
                case DbType.Int16: return typeof(short);
                case DbType.Int32: return typeof(int);
                case DbType.Int64: return typeof(long);
                case DbType.Byte: return typeof(byte);
                case DbType.Boolean: return typeof(bool);
                case DbType.Date: case DbType.DateTime: case DbType.DateTime2: return typeof(DateTime);
                case DbType.Double: return typeof(double);
                case DbType.Single: return typeof(float);
                case DbType.Decimal: case DbType.Currency: return typeof(decimal);
                case DbType.Guid: return typeof(Guid);
                case DbType.Binary: return typeof(byte[]);
                default: return typeof(string);
            }
        }
    }
}
