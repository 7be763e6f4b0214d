// Part of the OleDb stand-in (see OleDb.cs): turns the Jet SQL the VB program sends into SQLite
// SQL. Only the forms the program sends:
// - [bracketed] names pass as they are (SQLite reads them); the bare column names Group and Index
//   are bracketed (GROUP BY and CREATE/DROP INDEX stay keywords).
// - #MM/dd/yyyy HH:mm:ss# date literals become 'yyyy-MM-dd HH:mm:ss'.
// - ? parameters become positional @p0, @p1, ... in order of appearance.
// - "FROM t IN '<file>'" reads table t of another database file (attached for the statement).
// - FIRST(x) becomes MIN(x); Month(x) and Year(x) read the stored date text.
// - "x<>Null" becomes "x IS NOT NULL"; "(x AND n)" with a number n tests the bits of n.
// - CREATE TABLE / ALTER TABLE ADD types: SMALLDATETIME is DATETIME, SINGLE is REAL.
// - An index name is per table in Jet and per file in SQLite: CREATE INDEX Index1 ON t makes
//   t_Index1, and DROP INDEX [Index1] ON [t] drops it.
// - ALTER TABLE ... ALTER COLUMN only widens a text column; SQLite does not limit text length,
//   so it is not sent.
// - UPDATE t SET [a] = [b] + [c] on dates adds the two Jet date values (day numbers from 1899-12-30).

using System;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace MiQen2.OleDb
{
    static class JetSql
    {
        internal const string AttachedName = "jet_in";
        const RegexOptions Options = RegexOptions.IgnoreCase | RegexOptions.CultureInvariant;

        internal sealed class Statement
        {
            public string Sql;
            public string AttachFile;
            public int Placeholders;
            public bool Skip;
        }

        static readonly Regex StringLiteral = new Regex(@"'(?:[^']|'')*'", Options);
        static readonly Regex FromIn = new Regex(@"\bFROM\s+(\[[^\]]+\]|\w+)\s+IN\s+'((?:[^']|'')*)'", Options);
        static readonly Regex AlterColumn = new Regex(@"^\s*ALTER\s+TABLE\s+\S+\s+ALTER\s+COLUMN\b", Options);
        static readonly Regex TableDefinition = new Regex(@"^\s*(CREATE|ALTER)\s+TABLE\b", Options);
        static readonly Regex DateLiteral = new Regex(@"#([^#]+)#", Options);
        static readonly Regex Placeholder = new Regex(@"\?", Options);
        static readonly Regex First = new Regex(@"\bFIRST\s*\(", Options);
        static readonly Regex MonthYear = new Regex(@"\b(Month|Year)\s*\(([^()]*)\)", Options);
        static readonly Regex NotNull = new Regex(@"\s*<>\s*Null\b", Options);
        static readonly Regex BitTest = new Regex(@"\(\s*(\w+)\s+AND\s+(-?\d+)\s*\)", Options);
        static readonly Regex GroupName = new Regex(@"(?<!\[)\bGroup\b(?!\])(?!\s+BY\b)", Options);
        static readonly Regex IndexName = new Regex(@"(?<!\[)(?<!\b(CREATE|DROP|UNIQUE)\s+)\bIndex\b(?!\])", Options);
        static readonly Regex CreateIndex = new Regex(@"\bCREATE\s+INDEX\s+\[?(\w+)\]?\s+ON\s+\[?(\w+)\]?", Options);
        static readonly Regex DropIndex = new Regex(@"\bDROP\s+INDEX\s+\[?(\w+)\]?\s+ON\s+\[?(\w+)\]?", Options);
        static readonly Regex SmallDateTime = new Regex(@"\bSMALLDATETIME\b", Options);
        static readonly Regex Single = new Regex(@"\bSINGLE\b", Options);
        static readonly Regex DateSum = new Regex(@"^(\s*UPDATE\s+.+\s+SET\s+\[?\w+\]?\s*=\s*)(\[?[A-Za-z_]\w*\]?)\s*\+\s*(\[?[A-Za-z_]\w*\]?)\s*$", Options);

        static readonly string[] DateFormats = { "M/d/yyyy H:mm:ss", "M/d/yyyy H:mm", "M/d/yyyy", "yyyy-M-d H:mm:ss", "yyyy-M-d" };

        /// <summary>The text a date is stored as.</summary>
        internal static string DateText(DateTime value) => value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);

        internal static Statement Translate(string jet)
        {
            var statement = new Statement();
            string sql = jet.Trim().TrimEnd(';');
            if (AlterColumn.IsMatch(sql))
            {
                statement.Skip = true;
                return statement;
            }
            sql = FromIn.Replace(sql, m =>
            {
                statement.AttachFile = OleDbConnection.LocalPath(m.Groups[2].Value.Replace("''", "'"));
                return "FROM " + AttachedName + "." + m.Groups[1].Value;
            });

            // Everything but the text between quotes is translated.
            bool definition = TableDefinition.IsMatch(sql);
            var result = new StringBuilder();
            int position = 0;
            foreach (Match literal in StringLiteral.Matches(sql))
            {
                result.Append(Code(sql.Substring(position, literal.Index - position), definition, statement));
                result.Append(literal.Value);
                position = literal.Index + literal.Length;
            }
            result.Append(Code(sql.Substring(position), definition, statement));
            statement.Sql = DateSum.Replace(result.ToString(),
                "$1datetime(julianday($2) + julianday($3) - julianday('1899-12-30'))");
            return statement;
        }

        static string Code(string sql, bool definition, Statement statement)
        {
            sql = DateLiteral.Replace(sql, m => "'" + DateText(ParseDate(m.Groups[1].Value)) + "'");
            sql = Placeholder.Replace(sql, m => "@p" + statement.Placeholders++);
            sql = First.Replace(sql, "MIN(");
            sql = MonthYear.Replace(sql, m => "CAST(strftime('" + (m.Groups[1].Value.ToLowerInvariant() == "month" ? "%m" : "%Y") + "', " + m.Groups[2].Value + ") AS INTEGER)");
            sql = NotNull.Replace(sql, " IS NOT NULL");
            sql = BitTest.Replace(sql, "($1 & $2)");
            sql = CreateIndex.Replace(sql, "CREATE INDEX [$2_$1] ON [$2]");
            sql = DropIndex.Replace(sql, "DROP INDEX [$2_$1]");
            sql = GroupName.Replace(sql, "[$0]");
            sql = IndexName.Replace(sql, "[$0]");
            if (definition)
            {
                sql = SmallDateTime.Replace(sql, "DATETIME");
                sql = Single.Replace(sql, "REAL");
            }
            return sql;
        }

        static DateTime ParseDate(string text) =>
            DateTime.ParseExact(text.Trim(), DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces);
    }
}
