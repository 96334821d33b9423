// Part of the stand-in for the Jet OLE DB provider: turns the Jet SQL the program sends into
// SQLite SQL. Jet takes "Delete * From", "Select @@Identity", "..." and #...# literals, True and
// False as -1 and 0, ? placeholders bound by position, and a number glued to the next keyword
// ("pegid = 12and lineno = 3").
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace System.Data.OleDb
{
    internal static class JetSql
    {
        internal static string DateText(DateTime d)
        {
            return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
        }

        internal static string ToSqlite(string jet)
        {
            var s = jet ?? "";
            var o = new StringBuilder(s.Length + 16);
            int parameter = 0;
            for (int i = 0; i < s.Length;)
            {
                char c = s[i];
                if (c == '\'' || c == '"' || c == '#')
                {
                    // A literal up to the closing quote; a doubled quote stands for one.
                    var text = new StringBuilder();
                    int j = i + 1;
                    for (; j < s.Length; j++)
                    {
                        if (s[j] != c) { text.Append(s[j]); continue; }
                        if (c != '#' && j + 1 < s.Length && s[j + 1] == c) { text.Append(c); j++; continue; }
                        break;
                    }
                    // A literal with no closing quote silently takes the rest of the text, where
                    // Jet rejects the statement.
                    var value = text.ToString();
                    // An unparseable #...# date throws FormatException here, where Jet reports a
                    // syntax error in the query.
                    if (c == '#') value = DateText(DateTime.Parse(value, CultureInfo.InvariantCulture));
                    o.Append('\'').Append(value.Replace("'", "''")).Append('\'');
                    i = j + 1;
                }
                else if (c == '[')
                {
                    int j = s.IndexOf(']', i);
                    if (j < 0) j = s.Length - 1;
                    o.Append(s, i, j - i + 1);
                    i = j + 1;
                }
                else if (c == '?')
                {
                    o.Append("@p").Append(++parameter);
                    i++;
                }
                else if (c == '@' && string.Compare(s, i, "@@identity", 0, 10, StringComparison.OrdinalIgnoreCase) == 0)
                {
                    o.Append("last_insert_rowid()");
                    i += 10;
                }
                else if (char.IsLetter(c) || c == '_')
                {
                    int j = i;
                    while (j < s.Length && (char.IsLetterOrDigit(s[j]) || s[j] == '_')) j++;
                    var word = s.Substring(i, j - i);
                    if (word.Equals("true", StringComparison.OrdinalIgnoreCase)) o.Append("-1");
                    else if (word.Equals("false", StringComparison.OrdinalIgnoreCase)) o.Append('0');
                    else o.Append(word);
                    i = j;
                }
                else if (char.IsDigit(c))
                {
                    int j = i;
                    while (j < s.Length && (char.IsDigit(s[j]) || s[j] == '.')) j++;
                    if (j + 1 < s.Length && (s[j] == 'e' || s[j] == 'E') && (char.IsDigit(s[j + 1]) || s[j + 1] == '-' || s[j + 1] == '+'))
                    {
                        j += 2;
                        while (j < s.Length && char.IsDigit(s[j])) j++;
                    }
                    o.Append(s, i, j - i);
                    if (j < s.Length && (char.IsLetter(s[j]) || s[j] == '_')) o.Append(' ');
                    i = j;
                }
                else
                {
                    o.Append(c);
                    i++;
                }
            }
            return Regex.Replace(o.ToString(), @"^\s*delete\s+\*\s*from\b", "Delete From", RegexOptions.IgnoreCase);
        }
    }
}
