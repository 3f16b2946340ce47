// Stand-in for the Advantage ADO.NET provider: turns the Advantage SQL that the program writes into
// SQLite's dialect and binds its parameters. Handled: TOP n (LIMIT n), ? and :name parameters,
// #date# literals (compared as dates through ADSDATE), True/False, UCase, NOW(),
// + between strings (||), @@IDENTITY, and UPDATE t SET ... FROM t a JOIN x b ON ... (the target
// named again in FROM). [bracketed] names pass as they are: SQLite reads them.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using Mono.Data.Sqlite;

namespace Advantage.Data.Provider
{
    internal static class AdsSql
    {
        private enum Kind { Space, Word, Number, Text, Name, Param, Date, Symbol, Raw }

        private class Token
        {
            public Kind Kind;
            public string Text;

            public Token(Kind kind, string text)
            {
                Kind = kind;
                Text = text;
            }

            public bool Is(string word)
            {
                return Kind == Kind.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
            }
        }

        private static readonly string[] Comparisons = { "=", "<", ">", "<=", ">=", "<>", "!=" };

        internal static string Translate(string sql, AdsParameterCollection parameters, List<SqliteParameter> bindings)
        {
            List<Token> tokens = Tokenize(sql);
            RewriteUpdateFrom(tokens);
            RewriteDates(tokens);
            int positional = 0;
            // Per parenthesis depth, the TOP count that becomes a LIMIT where that depth ends.
            var limits = new Dictionary<int, string>();
            int depth = 0;
            var output = new StringBuilder();
            for (int i = 0; i < tokens.Count; i++)
            {
                Token token = tokens[i];
                switch (token.Kind)
                {
                    case Kind.Param:
                        AdsParameter parameter = null;
                        if (token.Text == "?")
                        {
                            if (positional < parameters.Count)
                            {
                                parameter = parameters[positional];
                            }
                            positional++;
                        }
                        else
                        {
                            int index = parameters.IndexOf(token.Text);
                            parameter = index >= 0 ? parameters[index] : null;
                        }
                        string name = "@ads" + bindings.Count;
                        bindings.Add(new SqliteParameter(name, parameter == null ? DBNull.Value : ToSqlite(parameter)));
                        output.Append(name);
                        break;
                    case Kind.Symbol:
                        if (token.Text == "(")
                        {
                            depth++;
                        }
                        else if (token.Text == ")" || token.Text == ";")
                        {
                            AppendLimit(output, limits, depth);
                            if (token.Text == ")")
                            {
                                depth--;
                            }
                        }
                        // Only a + next to a quoted string literal becomes ||. Between two
                        // columns, two parameters or a column and a parameter, it reaches SQLite
                        // as +, which adds numbers there instead of joining text as Advantage's +
                        // does with strings.
                        if (token.Text == "+" && (Previous(tokens, i)?.Kind == Kind.Text || Next(tokens, i)?.Kind == Kind.Text))
                        {
                            output.Append("||");
                        }
                        else
                        {
                            output.Append(token.Text);
                        }
                        break;
                    case Kind.Word:
                        Token next = Next(tokens, i);
                        bool call = next != null && next.Text == "(";
                        bool member = Previous(tokens, i)?.Text == ".";
                        // A TOP that is not followed straight by a plain number, or does not come
                        // right after SELECT, DISTINCT or ALL, reaches SQLite unchanged, and
                        // SQLite has no TOP keyword.
                        if (token.Is("TOP") && next != null && next.Kind == Kind.Number && IsAfterSelect(tokens, i))
                        {
                            limits[depth] = next.Text;
                            i = tokens.IndexOf(next);
                        }
                        else if (!member && !call && token.Is("True"))
                        {
                            output.Append("1");
                        }
                        else if (!member && !call && token.Is("False"))
                        {
                            output.Append("0");
                        }
                        else if (call && token.Is("UCase"))
                        {
                            output.Append("UPPER");
                        }
                        else if (call && token.Is("NOW") && Next(tokens, tokens.IndexOf(next))?.Text == ")")
                        {
                            // NOW() becomes SQLite's local time as text in yyyy-MM-dd HH:mm:ss
                            // form, which is the form ADSDATE gives. In Advantage, NOW() is a
                            // timestamp value.
                            output.Append("datetime('now', 'localtime')");
                            i = tokens.IndexOf(Next(tokens, tokens.IndexOf(next)));
                        }
                        else if (token.Is("@@IDENTITY"))
                        {
                            output.Append("last_insert_rowid()");
                        }
                        else
                        {
                            output.Append(token.Text);
                        }
                        break;
                    default:
                        output.Append(token.Text);
                        break;
                }
            }
            AppendLimit(output, limits, depth);
            return output.ToString();
        }

        private static void AppendLimit(StringBuilder output, Dictionary<int, string> limits, int depth)
        {
            string limit;
            if (limits.TryGetValue(depth, out limit))
            {
                output.Append(" LIMIT ").Append(limit).Append(' ');
                limits.Remove(depth);
            }
        }

        private static bool IsAfterSelect(List<Token> tokens, int index)
        {
            Token previous = Previous(tokens, index);
            if (previous != null && (previous.Is("DISTINCT") || previous.Is("ALL")))
            {
                previous = Previous(tokens, tokens.IndexOf(previous));
            }
            return previous != null && previous.Is("SELECT");
        }

        // A #date# literal. Compared with a column it is compared as a date: both sides go
        // through ADSDATE, which reads the program's date texts into sortable ones. Elsewhere it
        // stays the text between the marks.
        private static void RewriteDates(List<Token> tokens)
        {
            for (int i = 0; i < tokens.Count; i++)
            {
                if (tokens[i].Kind != Kind.Date)
                {
                    continue;
                }
                string text = "'" + tokens[i].Text.Trim('#').Trim().Replace("'", "''") + "'";
                tokens[i] = new Token(Kind.Raw, text);
                Token previous = Previous(tokens, i);
                if (previous == null || !Comparisons.Contains(previous.Text))
                {
                    continue;
                }
                int comparison = tokens.IndexOf(previous);
                int first = OperandStart(tokens, comparison);
                if (first >= 0)
                {
                    tokens[i] = new Token(Kind.Raw, "ADSDATE(" + text + ")");
                    tokens.Insert(comparison, new Token(Kind.Raw, ")"));
                    tokens.Insert(first, new Token(Kind.Raw, "ADSDATE("));
                    i += 2;
                }
            }
        }

        // The first token of the column (a, t.a, [t].[a]) that ends before the given index, or -1.
        private static int OperandStart(List<Token> tokens, int index)
        {
            int i = index - 1;
            while (i >= 0 && tokens[i].Kind == Kind.Space)
            {
                i--;
            }
            if (i < 0 || (tokens[i].Kind != Kind.Word && tokens[i].Kind != Kind.Name))
            {
                return -1;
            }
            while (i >= 2 && tokens[i - 1].Text == "." && (tokens[i - 2].Kind == Kind.Word || tokens[i - 2].Kind == Kind.Name))
            {
                i -= 2;
            }
            return i;
        }

        // UPDATE t SET ... FROM t a [INNER] JOIN x b ON c [WHERE w]
        //   becomes UPDATE t AS a SET ... FROM x b WHERE (c) [AND (w)]:
        // in SQLite the FROM of an UPDATE must not name the target again.
        private static void RewriteUpdateFrom(List<Token> tokens)
        {
            List<int> words = Significant(tokens);
            if (words.Count < 8 || !tokens[words[0]].Is("UPDATE"))
            {
                return;
            }
            string target = Unbracket(tokens[words[1]].Text);
            int from = -1;
            int depth = 0;
            for (int w = 2; w < words.Count; w++)
            {
                Token token = tokens[words[w]];
                depth += token.Text == "(" ? 1 : token.Text == ")" ? -1 : 0;
                if (depth == 0 && token.Is("FROM"))
                {
                    from = w;
                    break;
                }
            }
            // Only UPDATE t ... FROM t alias [AS] [INNER] JOIN x ... ON is rewritten. Any other
            // UPDATE with a FROM reaches SQLite as written.
            if (from < 0 || from + 4 >= words.Count || !string.Equals(Unbracket(tokens[words[from + 1]].Text), target, StringComparison.OrdinalIgnoreCase))
            {
                return;
            }
            int alias = from + 2;
            if (tokens[words[alias]].Is("AS"))
            {
                alias++;
            }
            int join = alias + 1;
            if (tokens[words[join]].Is("INNER"))
            {
                join++;
            }
            if (!tokens[words[join]].Is("JOIN"))
            {
                return;
            }
            int on = -1;
            int where = -1;
            depth = 0;
            for (int w = join + 1; w < words.Count; w++)
            {
                Token token = tokens[words[w]];
                depth += token.Text == "(" ? 1 : token.Text == ")" ? -1 : 0;
                if (depth == 0 && on < 0 && token.Is("ON"))
                {
                    on = w;
                }
                else if (depth == 0 && on >= 0 && token.Is("WHERE"))
                {
                    where = w;
                    break;
                }
            }
            if (on < 0)
            {
                return;
            }
            string aliasName = tokens[words[alias]].Text;
            var rewritten = new List<Token>();
            rewritten.AddRange(tokens.GetRange(0, words[1] + 1));
            rewritten.Add(new Token(Kind.Raw, " AS " + aliasName));
            rewritten.AddRange(tokens.GetRange(words[1] + 1, words[from] - words[1] - 1));
            rewritten.Add(new Token(Kind.Word, "FROM"));
            rewritten.Add(new Token(Kind.Space, " "));
            rewritten.AddRange(tokens.GetRange(words[join + 1], words[on] - words[join + 1]));
            rewritten.Add(new Token(Kind.Word, "WHERE"));
            rewritten.Add(new Token(Kind.Raw, " ("));
            int conditionEnd = where < 0 ? tokens.Count : words[where];
            rewritten.AddRange(tokens.GetRange(words[on] + 1, conditionEnd - words[on] - 1));
            rewritten.Add(new Token(Kind.Raw, ")"));
            if (where >= 0)
            {
                rewritten.Add(new Token(Kind.Raw, " AND ("));
                rewritten.AddRange(tokens.GetRange(words[where] + 1, tokens.Count - words[where] - 1));
                rewritten.Add(new Token(Kind.Raw, ")"));
            }
            tokens.Clear();
            tokens.AddRange(rewritten);
        }

        private static List<int> Significant(List<Token> tokens)
        {
            var indexes = new List<int>();
            for (int i = 0; i < tokens.Count; i++)
            {
                if (tokens[i].Kind != Kind.Space)
                {
                    indexes.Add(i);
                }
            }
            return indexes;
        }

        private static string Unbracket(string name)
        {
            return name.StartsWith("[") ? name.Substring(1, name.Length - 2) : name;
        }

        private static Token Previous(List<Token> tokens, int index)
        {
            for (int i = index - 1; i >= 0; i--)
            {
                if (tokens[i].Kind != Kind.Space)
                {
                    return tokens[i];
                }
            }
            return null;
        }

        private static Token Next(List<Token> tokens, int index)
        {
            for (int i = index + 1; i < tokens.Count; i++)
            {
                if (tokens[i].Kind != Kind.Space)
                {
                    return tokens[i];
                }
            }
            return null;
        }

        private static List<Token> Tokenize(string sql)
        {
            var tokens = new List<Token>();
            int i = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                int start = i;
                Kind kind;
                if (char.IsWhiteSpace(c))
                {
                    while (i < sql.Length && char.IsWhiteSpace(sql[i]))
                    {
                        i++;
                    }
                    kind = Kind.Space;
                }
                else if (c == '\'' || c == '"')
                {
                    i++;
                    while (i < sql.Length)
                    {
                        if (sql[i] == c && i + 1 < sql.Length && sql[i + 1] == c)
                        {
                            i += 2;
                        }
                        else if (sql[i] == c)
                        {
                            i++;
                            break;
                        }
                        else
                        {
                            i++;
                        }
                    }
                    kind = c == '\'' ? Kind.Text : Kind.Name;
                }
                else if (c == '[' || c == '#')
                {
                    int end = sql.IndexOf(c == '[' ? ']' : '#', i + 1);
                    i = end < 0 ? sql.Length : end + 1;
                    kind = c == '[' ? Kind.Name : Kind.Date;
                }
                else if (c == '?')
                {
                    i++;
                    kind = Kind.Param;
                }
                else if (c == ':' && i + 1 < sql.Length && IsWordChar(sql[i + 1]))
                {
                    i++;
                    while (i < sql.Length && IsWordChar(sql[i]))
                    {
                        i++;
                    }
                    kind = Kind.Param;
                }
                else if (char.IsDigit(c))
                {
                    while (i < sql.Length && (char.IsDigit(sql[i]) || sql[i] == '.'))
                    {
                        i++;
                    }
                    kind = Kind.Number;
                }
                else if (IsWordChar(c) || c == '@')
                {
                    i++;
                    while (i < sql.Length && (IsWordChar(sql[i]) || sql[i] == '@'))
                    {
                        i++;
                    }
                    kind = Kind.Word;
                }
                else
                {
                    i++;
                    if (i < sql.Length && ((c == '<' && (sql[i] == '=' || sql[i] == '>')) || ((c == '>' || c == '!') && sql[i] == '=') || (c == '|' && sql[i] == '|')))
                    {
                        i++;
                    }
                    kind = Kind.Symbol;
                }
                tokens.Add(new Token(kind, sql.Substring(start, i - start)));
            }
            return tokens;
        }

        private static bool IsWordChar(char c)
        {
            return char.IsLetterOrDigit(c) || c == '_' || c == '$';
        }

        // Values as SQLite keeps them: dates as the program's date texts, logicals as 1 and 0.
        private static object ToSqlite(AdsParameter parameter)
        {
            object value = parameter.Value;
            if (value == null)
            {
                return DBNull.Value;
            }
            if (value is DateTime)
            {
                DateTime date = (DateTime)value;
                // Dates are stored as text, a short date for DbType.Date and otherwise the current
                // culture's full form, so SQLite compares and orders them as text, not as
                // Advantage's date types. Only #date# literals compared with a column are read
                // through ADSDATE.
                return parameter.DbType == System.Data.DbType.Date ? date.ToShortDateString() : date.ToString(CultureInfo.CurrentCulture);
            }
            if (value is bool)
            {
                return (bool)value ? 1 : 0;
            }
            if (value is decimal)
            {
                return decimal.ToDouble((decimal)value);
            }
            if (value is Guid || value is char)
            {
                return value.ToString();
            }
            return value;
        }
    }

    // ADSDATE(text): a date text of the program (e.g. 1/05/2024 10:00:00 AM, or a time alone,
    // which falls on today) as yyyy-MM-dd HH:mm:ss, so that dates compare in order. A text that
    // is no date comes back as it is.
    [SqliteFunction(Name = "ADSDATE", Arguments = 1, FuncType = FunctionType.Scalar)]
    internal class AdsDateFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            object value = args[0];
            if (value == null || value is DBNull)
            {
                return null;
            }
            string text = Convert.ToString(value, CultureInfo.InvariantCulture).Trim();
            DateTime date;
            if (DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out date) ||
                DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out date))
            {
                return date.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            }
            return text;
        }
    }
}
