// Stand-in for the content server's DQL engine: parses the SELECT statements the connector sends and runs them on the repository.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.ServiceModel;
using System.Text;
using System.Text.RegularExpressions;

namespace Emc.Documentum.FS.Services
{
    /// <summary>A column value: its values (several for a repeating attribute), its attribute type and whether it repeats.</summary>
    internal sealed class Val
    {
        public List<object> Values = new List<object>();
        public int Type = 2;
        public bool Repeating;
        public static Val Of(object v, int type) => new Val { Values = { v }, Type = type };
    }

    internal interface IRec
    {
        bool TryGet(string name, out Val value);
        DmObject Object { get; }
        IEnumerable<string> Names { get; }
    }

    internal sealed class ObjectRec : IRec
    {
        private readonly TypeDef _type;
        public ObjectRec(DmObject o, TypeDef type) { Object = o; _type = type; }
        public DmObject Object { get; }
        public IEnumerable<string> Names => new[] { "r_object_id", "r_object_type" }.Concat(_type.Attrs.Select(a => a.Name).Where(n => n != "r_object_id" && n != "r_object_type"));

        public bool TryGet(string name, out Val value)
        {
            value = null;
            if (string.Equals(name, "r_object_id", StringComparison.OrdinalIgnoreCase)) { value = Val.Of(Object.Id, 3); return true; }
            if (string.Equals(name, "r_object_type", StringComparison.OrdinalIgnoreCase)) { value = Val.Of(Object.Type, 2); return true; }
            AttrDef a = _type.Find(name);
            if (a == null) return false;
            value = new Val { Type = a.Type, Repeating = a.Repeating, Values = Object.Values(a.Name).Select(s => Docbase.Typed(a.Type, s)).ToList() };
            if (!a.Repeating && value.Values.Count == 0) value.Values.Add(Docbase.Typed(a.Type, ""));
            return true;
        }
    }

    internal sealed class DerivedRec : IRec
    {
        public readonly List<KeyValuePair<string, Val>> Columns = new List<KeyValuePair<string, Val>>();
        public DmObject Object { get; set; }
        public IEnumerable<string> Names => Columns.Select(c => c.Key);
        public bool TryGet(string name, out Val value)
        {
            value = Columns.FirstOrDefault(c => string.Equals(c.Key, name, StringComparison.OrdinalIgnoreCase)).Value;
            return value != null;
        }
    }

    internal sealed class Env
    {
        public readonly List<KeyValuePair<string, IRec>> Sources = new List<KeyValuePair<string, IRec>>();
        public Env Outer;
    }

    internal abstract class Expr
    {
        public abstract Val Eval(Env env, Dql q);
        public virtual bool Test(Env env, Dql q) => throw new FaultException("[DM_QUERY_E_SYNTAX]error:  \"A condition was expected.\"");
    }

    internal sealed class Literal : Expr
    {
        public object Value;
        public override Val Eval(Env env, Dql q) => Val.Of(Value, Value is double ? 5 : 2);
    }

    internal sealed class Column : Expr
    {
        public string Alias, Name;
        public override Val Eval(Env env, Dql q)
        {
            for (Env e = env; e != null; e = e.Outer)
                foreach (var s in e.Sources)
                    if ((Alias == null || string.Equals(Alias, s.Key, StringComparison.OrdinalIgnoreCase)) && s.Value.TryGet(Name, out Val v)) return v;
            throw new FaultException("[DM_QUERY_E_NOT_ATTRIBUTE]error:  \"You have specified an invalid attribute name (" + Name + ").\"");
        }
    }

    internal sealed class Call : Expr
    {
        public string Name;
        public Expr Arg;
        public override Val Eval(Env env, Dql q)
        {
            Val v = Arg.Eval(env, q);
            string f = Name.ToLowerInvariant();
            // Only LOWER and UPPER change values here. Any other function name, such as DATE or
            // SUBSTR, returns its argument's values unchanged. Aggregates like COUNT(*) cannot
            // even be parsed, because ParseOperand rejects '*'.
            return new Val { Type = v.Type, Repeating = v.Repeating, Values = v.Values.Select(x => (object)(f == "lower" ? x.ToString().ToLowerInvariant() : f == "upper" ? x.ToString().ToUpperInvariant() : x)).ToList() };
        }
    }

    internal sealed class Logical : Expr
    {
        public string Op;
        public Expr Left, Right;
        public override Val Eval(Env env, Dql q) => Val.Of(Test(env, q), 0);
        public override bool Test(Env env, Dql q) => Op == "NOT" ? !Left.Test(env, q) : Op == "AND" ? Left.Test(env, q) && Right.Test(env, q) : Left.Test(env, q) || Right.Test(env, q);
    }

    internal sealed class Compare : Expr
    {
        public string Op;
        public Expr Left, Right;
        public override Val Eval(Env env, Dql q) => Val.Of(Test(env, q), 0);
        // A repeating attribute matches when any of its values does (the ANY form).
        public override bool Test(Env env, Dql q)
        {
            Val l = Left.Eval(env, q), r = Right.Eval(env, q);
            return l.Values.Any(a => r.Values.Any(b => Dql.Matches(Op, Dql.Cmp(a, l.Type, b, r.Type))));
        }
    }

    internal sealed class Like : Expr
    {
        public Expr Left;
        public string Pattern;
        public bool Not;
        public override Val Eval(Env env, Dql q) => Val.Of(Test(env, q), 0);
        public override bool Test(Env env, Dql q)
        {
            var re = new Regex("^" + string.Concat(Pattern.Select(c => c == '%' ? ".*" : c == '_' ? "." : Regex.Escape(c.ToString()))) + "$", RegexOptions.Singleline);
            bool m = Left.Eval(env, q).Values.Any(v => re.IsMatch(Convert.ToString(v, CultureInfo.InvariantCulture)));
            return Not ? !m : m;
        }
    }

    internal sealed class InList : Expr
    {
        public Expr Left;
        public List<Expr> Items;
        public Query Sub;
        public bool Not;
        public override Val Eval(Env env, Dql q) => Val.Of(Test(env, q), 0);
        public override bool Test(Env env, Dql q)
        {
            Val l = Left.Eval(env, q);
            List<KeyValuePair<object, int>> set = Sub != null
                ? q.Run(Sub, env, true).SelectMany(r => r.Columns[0].Value.Values.Select(v => new KeyValuePair<object, int>(v, r.Columns[0].Value.Type))).ToList()
                : Items.SelectMany(i => { Val v = i.Eval(env, q); return v.Values.Select(x => new KeyValuePair<object, int>(x, v.Type)); }).ToList();
            bool m = l.Values.Any(a => set.Any(b => Dql.Cmp(a, l.Type, b.Key, b.Value) == 0));
            return Not ? !m : m;
        }
    }

    internal sealed class Exists : Expr
    {
        public Query Sub;
        public bool Not;
        public override Val Eval(Env env, Dql q) => Val.Of(Test(env, q), 0);
        public override bool Test(Env env, Dql q) => q.Run(Sub, env, true).Any() != Not;
    }

    internal sealed class IsNull : Expr
    {
        public Expr Left;
        public bool Not;
        public override Val Eval(Env env, Dql q) => Val.Of(Test(env, q), 0);
        public override bool Test(Env env, Dql q)
        {
            bool anyValue = Left.Eval(env, q).Values.Any(v => !(v is string s) || s.Length > 0);
            return Not ? anyValue : !anyValue;
        }
    }

    /// <summary>FOLDER('path'[, DESCEND]) or FOLDER(ID('id')[, DESCEND]): the object is in the folder (or below it).</summary>
    internal sealed class InFolder : Expr
    {
        public string Path, Id;
        public bool Descend;
        public override Val Eval(Env env, Dql q) => Val.Of(Test(env, q), 0);
        public override bool Test(Env env, Dql q)
        {
            Docbase repo = q.Repo;
            DmObject o = env.Sources[0].Value.Object;
            if (o == null) return false;
            var folders = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            if (Id != null) folders.Add(Id);
            else foreach (DmObject f in repo.Objects.Where(f => f.Values("r_folder_path").Any(p => string.Equals(p, Path, StringComparison.OrdinalIgnoreCase)))) folders.Add(f.Id);
            var seen = new HashSet<string>();
            var parents = new Queue<string>(o.Values("i_folder_id"));
            while (parents.Count > 0)
            {
                string p = parents.Dequeue();
                if (folders.Contains(p)) return true;
                if (!Descend || !seen.Add(p)) continue;
                DmObject f = repo.Find(p);
                if (f != null) foreach (string g in f.Values("i_folder_id")) parents.Enqueue(g);
            }
            return false;
        }
    }

    internal sealed class SelectItem
    {
        public Expr Expr;      // Nothing for *
        public string As;
    }

    internal sealed class FromItem
    {
        public string Type;
        public bool All;
        public string Alias;
        public string InDocument;
        public Query Sub;
    }

    internal sealed class Query
    {
        public bool Distinct;
        public readonly List<SelectItem> Select = new List<SelectItem>();
        public readonly List<FromItem> From = new List<FromItem>();
        public Expr Where;
        public readonly List<KeyValuePair<Expr, bool>> OrderBy = new List<KeyValuePair<Expr, bool>>();
        public int Top = -1;
    }

    /// <summary>Parses and runs DQL SELECT statements.</summary>
    internal sealed class Dql
    {
        public readonly Docbase Repo;
        private List<string> _t;
        private int _p;

        public Dql(Docbase repo) { Repo = repo; }

        /// <summary>
        /// The tokenizer has no '-', '+', '/' or '||' tokens. Signed numbers, arithmetic and string
        /// concatenation therefore fail with a syntax error, although DQL accepts them.
        /// </summary>
        private static readonly Regex Token = new Regex(@"\s*('(?:[^']|'')*'|\d+(?:\.\d+)?|[A-Za-z_][A-Za-z0-9_$]*|<>|!=|<=|>=|[(),=<>*.])", RegexOptions.Compiled);

        public Query Parse(string text)
        {
            _t = new List<string>();
            int pos = 0;
            text = text.TrimEnd(' ', ';', '\t', '\r', '\n');
            while (pos < text.Length)
            {
                Match m = Token.Match(text, pos);
                if (!m.Success || m.Index != pos) throw Syntax(text.Substring(pos));
                _t.Add(m.Groups[1].Value);
                pos += m.Length;
            }
            _p = 0;
            Query q = ParseQuery();
            if (_p < _t.Count) throw Syntax(_t[_p]);
            return q;
        }

        private static FaultException Syntax(string near) => new FaultException("[DM_QUERY_E_SYNTAX]error:  \"A Parser Error (syntax error) has occurred in the vicinity of:  " + near + "\"");

        private string Peek => _p < _t.Count ? _t[_p] : "";
        private bool Is(string s) => string.Equals(Peek, s, StringComparison.OrdinalIgnoreCase);
        private bool Accept(string s) { if (!Is(s)) return false; _p++; return true; }
        private void Expect(string s) { if (!Accept(s)) throw Syntax(Peek); }
        private string Next() { if (_p >= _t.Count) throw Syntax("end of statement"); return _t[_p++]; }
        private static bool IsName(string s) => s.Length > 0 && (char.IsLetter(s[0]) || s[0] == '_');
        private static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "SELECT", "FROM", "WHERE", "ORDER", "BY", "ENABLE", "AND", "OR", "NOT", "IN", "LIKE", "IS", "AS", "ANY", "EXISTS", "DISTINCT", "ALL", "DESC", "ASC" };
        private static string Str(string tok) => tok.Substring(1, tok.Length - 2).Replace("''", "'");

        private Query ParseQuery()
        {
            var q = new Query();
            // Only SELECT is parsed. Other DQL statements, such as UPDATE ... OBJECTS, CREATE ...
            // OBJECT or DELETE ... OBJECTS, fail here with a syntax error at the first token.
            Expect("SELECT");
            q.Distinct = Accept("DISTINCT");
            do
            {
                if (Accept("*")) { q.Select.Add(new SelectItem()); continue; }
                var item = new SelectItem { Expr = ParseOperand() };
                if (Accept("AS")) item.As = Next();
                q.Select.Add(item);
            } while (Accept(","));
            Expect("FROM");
            do
            {
                var f = new FromItem();
                if (Accept("("))
                {
                    f.Sub = ParseQuery();
                    Expect(")");
                }
                else
                {
                    f.Type = Next();
                    if (Is("(") && string.Equals(_t.ElementAtOrDefault(_p + 1), "ALL", StringComparison.OrdinalIgnoreCase)) { _p += 2; Expect(")"); f.All = true; }
                }
                if (IsName(Peek) && !Keywords.Contains(Peek)) f.Alias = Next();
                if (Is("IN") && string.Equals(_t.ElementAtOrDefault(_p + 1), "DOCUMENT", StringComparison.OrdinalIgnoreCase))
                {
                    _p += 2;
                    Expect("ID"); Expect("("); f.InDocument = Str(Next()); Expect(")");
                }
                q.From.Add(f);
            } while (Accept(","));
            // GROUP BY, HAVING and UNION are not parsed here. Their first keyword is left over,
            // and Parse throws a syntax error on it, while DQL accepts these clauses.
            if (Accept("WHERE")) q.Where = ParseOr();
            if (Accept("ORDER"))
            {
                Expect("BY");
                do
                {
                    Expr e = ParseOperand();
                    bool desc = Accept("DESC");
                    if (!desc) Accept("ASC");
                    q.OrderBy.Add(new KeyValuePair<Expr, bool>(e, desc));
                } while (Accept(","));
            }
            if (Accept("ENABLE"))
            {
                Expect("(");
                do
                {
                    string hint = Next();
                    if (Peek.Length > 0 && char.IsDigit(Peek[0]))
                    {
                        int n = int.Parse(Next());
                        // Only RETURN_TOP has an effect. Any other hint, such as FETCH_ALL_RESULTS
                        // or OPTIMIZE_TOP, is read along with its number and then dropped.
                        if (hint.Equals("RETURN_TOP", StringComparison.OrdinalIgnoreCase)) q.Top = n;
                    }
                } while (Accept(","));
                Expect(")");
            }
            return q;
        }

        private Expr ParseOr()
        {
            Expr e = ParseAnd();
            while (Accept("OR")) e = new Logical { Op = "OR", Left = e, Right = ParseAnd() };
            return e;
        }

        private Expr ParseAnd()
        {
            Expr e = ParseNot();
            while (Accept("AND")) e = new Logical { Op = "AND", Left = e, Right = ParseNot() };
            return e;
        }

        private Expr ParseNot()
        {
            if (Is("NOT") && !string.Equals(_t.ElementAtOrDefault(_p + 1), "EXISTS", StringComparison.OrdinalIgnoreCase)) { _p++; return new Logical { Op = "NOT", Left = ParseNot() }; }
            return ParsePredicate();
        }

        private Expr ParsePredicate()
        {
            if (Is("(") )
            {
                int save = _p;
                _p++;
                if (!Is("SELECT"))
                {
                    Expr inner = ParseOr();
                    Expect(")");
                    return inner;
                }
                _p = save;
            }
            bool not = false;
            if (Is("NOT")) { _p++; not = true; }
            if (Accept("EXISTS"))
            {
                Expect("(");
                var ex = new Exists { Sub = ParseQuery(), Not = not };
                Expect(")");
                return ex;
            }
            if (Is("FOLDER") && _t.ElementAtOrDefault(_p + 1) == "(")
            {
                _p += 2;
                var f = new InFolder();
                if (Accept("ID")) { Expect("("); f.Id = Str(Next()); Expect(")"); }
                else f.Path = Str(Next());
                if (Accept(",")) { Expect("DESCEND"); f.Descend = true; }
                Expect(")");
                return f;
            }
            // ANY is skipped and has no effect here. A repeating attribute used without ANY is
            // still accepted and matches on any of its values, whereas DQL rejects a repeating
            // attribute in a WHERE clause when ANY is missing.
            Accept("ANY");
            Expr left = ParseOperand();
            if (Accept("IS"))
            {
                bool isNot = Accept("NOT");
                string kind = Next();
                // Any word that starts with NULL is accepted, and every form runs the same IsNull
                // test. DQL knows only NULL, NULLDATE, NULLSTRING and NULLINT, and tells them
                // apart by attribute type.
                if (!kind.StartsWith("NULL", StringComparison.OrdinalIgnoreCase)) throw Syntax(kind);
                return new IsNull { Left = left, Not = isNot };
            }
            bool negate = Accept("NOT");
            // There is no ESCAPE clause here, so '%' and '_' in the pattern always act as
            // wildcards. DQL lets LIKE take an ESCAPE character that makes them match literally.
            if (Accept("LIKE")) return new Like { Left = left, Pattern = Str(Next()), Not = negate };
            if (Accept("IN"))
            {
                Expect("(");
                var list = new InList { Left = left, Not = negate };
                if (Is("SELECT")) list.Sub = ParseQuery();
                else { list.Items = new List<Expr>(); do list.Items.Add(ParseOperand()); while (Accept(",")); }
                Expect(")");
                return list;
            }
            string op = Next();
            if (!new[] { "=", "<>", "!=", "<", ">", "<=", ">=" }.Contains(op)) throw Syntax(op);
            return new Compare { Op = op, Left = left, Right = ParseOperand() };
        }

        private Expr ParseOperand()
        {
            string tok = Next();
            if (tok.StartsWith("'")) return new Literal { Value = Str(tok) };
            if (char.IsDigit(tok[0])) return new Literal { Value = double.Parse(tok, CultureInfo.InvariantCulture) };
            if (tok == "(") { Expr e = ParseOperand(); Expect(")"); return e; }
            if (tok.ToUpperInvariant() == "TRUE" || tok.ToUpperInvariant() == "FALSE") return new Literal { Value = tok.ToUpperInvariant() == "TRUE" ? 1.0 : 0.0 };
            if (!IsName(tok)) throw Syntax(tok);
            if (Accept("(")) { var c = new Call { Name = tok, Arg = ParseOperand() }; Expect(")"); return c; }
            if (Accept(".")) return new Column { Alias = tok, Name = Next() };
            return new Column { Name = tok };
        }

        // ---- evaluation ----

        public static int Cmp(object a, int ta, object b, int tb)
        {
            if (a is DateTime || b is DateTime)
                return ToDate(a).CompareTo(ToDate(b));
            if (IsNumber(a) || IsNumber(b))
            {
                if (TryNumber(a, out double x) && TryNumber(b, out double y)) return x.CompareTo(y);
            }
            return string.CompareOrdinal(Convert.ToString(a, CultureInfo.InvariantCulture), Convert.ToString(b, CultureInfo.InvariantCulture));
        }

        private static bool IsNumber(object v) => v is int || v is long || v is double || v is bool;
        private static bool TryNumber(object v, out double d)
        {
            if (v is bool b) { d = b ? 1 : 0; return true; }
            if (v is string s) return double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out d);
            d = Convert.ToDouble(v, CultureInfo.InvariantCulture);
            return true;
        }
        private static DateTime ToDate(object v) => v is DateTime d ? d : DateTime.Parse(Convert.ToString(v, CultureInfo.InvariantCulture), CultureInfo.InvariantCulture);

        public static bool Matches(string op, int c)
        {
            switch (op)
            {
                case "=": return c == 0;
                case "<>": case "!=": return c != 0;
                case "<": return c < 0;
                case ">": return c > 0;
                case "<=": return c <= 0;
                default: return c >= 0;
            }
        }

        private List<IRec> Rows(FromItem f, Env outer)
        {
            if (f.Sub != null) return Run(f.Sub, outer, true).Cast<IRec>().ToList();
            if (!Repo.Types.ContainsKey(f.Type))
                throw new FaultException("[DM_QUERY_E_BAD_TYPE]error:  \"The type name " + f.Type + " is not a valid type.\"");
            IEnumerable<DmObject> objects = Repo.Objects.Where(o => Repo.IsA(o.Type, f.Type));
            // Without (ALL) only the current versions of versioned objects take part.
            if (!f.All) objects = objects.Where(o => o.Values("r_version_label").Count == 0 || o.Values("r_version_label").Contains("CURRENT"));
            if (f.InDocument != null)
            {
                var members = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { f.InDocument };
                var todo = new Queue<string>(members);
                while (todo.Count > 0)
                {
                    string parent = todo.Dequeue();
                    foreach (DmObject c in Repo.Objects.Where(o => o.Type == "dmr_containment" && string.Equals(o.Value("parent_id"), parent, StringComparison.OrdinalIgnoreCase)))
                        if (members.Add(c.Value("component_id"))) todo.Enqueue(c.Value("component_id"));
                }
                objects = objects.Where(o => members.Contains(o.Id));
            }
            return objects.Select(o => (IRec)new ObjectRec(o, Repo.TypeOf(o))).ToList();
        }

        /// <summary>
        /// Runs a query. Flat results (sub-queries, DISTINCT) give one row per value of the repeating attributes selected, paired by index.
        /// </summary>
        public List<DerivedRec> Run(Query q, Env outer, bool flat)
        {
            var envs = new List<Env> { new Env { Outer = outer } };
            foreach (FromItem f in q.From)
            {
                List<IRec> rows = Rows(f, outer);
                envs = envs.SelectMany(e => rows.Select(r =>
                {
                    var n = new Env { Outer = outer };
                    n.Sources.AddRange(e.Sources);
                    n.Sources.Add(new KeyValuePair<string, IRec>(f.Alias ?? f.Type ?? "", r));
                    return n;
                })).ToList();
            }
            if (q.Where != null) envs = envs.Where(e => q.Where.Test(e, this)).ToList();

            var result = new List<DerivedRec>();
            foreach (Env e in envs)
            {
                var rec = new DerivedRec { Object = e.Sources[0].Value.Object };
                foreach (SelectItem s in q.Select)
                {
                    if (s.Expr == null)
                    {
                        foreach (var src in e.Sources)
                            foreach (string name in src.Value.Names)
                                if (!rec.Columns.Any(c => string.Equals(c.Key, name, StringComparison.OrdinalIgnoreCase)) && src.Value.TryGet(name, out Val v))
                                    rec.Columns.Add(new KeyValuePair<string, Val>(name, v));
                    }
                    else
                        rec.Columns.Add(new KeyValuePair<string, Val>(s.As ?? (s.Expr as Column)?.Name ?? (s.Expr as Call)?.Name ?? "value", s.Expr.Eval(e, this)));
                }
                if (q.OrderBy.Count > 0) rec.Columns.AddRange(q.OrderBy.Select((o, i) => new KeyValuePair<string, Val>("\0order" + i, o.Key is Literal l ? rec.Columns[Convert.ToInt32(l.Value) - 1].Value : o.Key.Eval(e, this))));
                if (flat || q.Distinct) result.AddRange(Flatten(rec, flat)); else result.Add(rec);
            }
            if (q.Distinct)
            {
                var seen = new HashSet<string>();
                result = result.Where(r => seen.Add(string.Join("\u0001", r.Columns.Where(c => !c.Key.StartsWith("\0", StringComparison.Ordinal)).Select(c => string.Join("\u0002", c.Value.Values))))).ToList();
            }
            for (int i = q.OrderBy.Count - 1; i >= 0; i--)
            {
                string key = "\0order" + i;
                bool desc = q.OrderBy[i].Value;
                var sorted = result.Select((r, n) => new { r, n }).ToList();
                sorted.Sort((x, y) =>
                {
                    Val a = x.r.Columns.First(c => c.Key == key).Value, b = y.r.Columns.First(c => c.Key == key).Value;
                    int c0 = a.Values.Count == 0 || b.Values.Count == 0 ? a.Values.Count.CompareTo(b.Values.Count) : Cmp(a.Values[0], a.Type, b.Values[0], b.Type);
                    return c0 != 0 ? (desc ? -c0 : c0) : x.n.CompareTo(y.n);
                });
                result = sorted.Select(s => s.r).ToList();
            }
            foreach (DerivedRec r in result) r.Columns.RemoveAll(c => c.Key.StartsWith("\0", StringComparison.Ordinal));
            if (q.Top >= 0) result = result.Take(q.Top).ToList();
            return result;
        }

        private static IEnumerable<DerivedRec> Flatten(DerivedRec rec, bool scalar)
        {
            int n = rec.Columns.Where(c => c.Value.Repeating).Select(c => c.Value.Values.Count).DefaultIfEmpty(1).Max();
            for (int i = 0; i < n; i++)
            {
                var row = new DerivedRec { Object = rec.Object };
                foreach (var c in rec.Columns)
                {
                    if (!c.Value.Repeating) { row.Columns.Add(c); continue; }
                    var v = new Val { Type = c.Value.Type, Repeating = !scalar };
                    if (i < c.Value.Values.Count) v.Values.Add(c.Value.Values[i]);
                    row.Columns.Add(new KeyValuePair<string, Val>(c.Key, v));
                }
                yield return row;
            }
        }
    }
}
