// A small mail server for runs and tests: the program's mail stand-in (stubs/ChilkatDotNet) needs a
// real SMTP and POP3 server, and no served package does both on this machine's .NET. It is not part
// of the program. Every message that SMTP accepts is kept as one file in the mailbox folder; POP3
// lists, sends and deletes those files. Start:
//   mono MailServer.exe <mailbox folder> [--host 127.0.0.1] [--smtp 25] [--pop3 110] [--account name:password]...
// With no --account every name and password is accepted. It prints "ready" once it listens.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace MailServer
{
    static class Program
    {
        static readonly Encoding Bytes = Encoding.GetEncoding("ISO-8859-1");
        static readonly Dictionary<string, string> Accounts = new Dictionary<string, string>();
        static string mailbox;

        static int Main(string[] args)
        {
            if (args.Length == 0)
            {
                Console.Error.WriteLine("usage: MailServer <mailbox folder> [--host 127.0.0.1] [--smtp 25] [--pop3 110] [--account name:password]...");
                return 2;
            }
            mailbox = Path.GetFullPath(args[0]);
            Directory.CreateDirectory(mailbox);
            IPAddress host = IPAddress.Loopback;
            int smtpPort = 25, pop3Port = 110;
            for (int i = 1; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--host": host = IPAddress.Parse(args[i + 1]); break;
                    case "--smtp": smtpPort = int.Parse(args[i + 1]); break;
                    case "--pop3": pop3Port = int.Parse(args[i + 1]); break;
                    case "--account":
                        int colon = args[i + 1].IndexOf(':');
                        Accounts[args[i + 1].Substring(0, colon)] = args[i + 1].Substring(colon + 1);
                        break;
                }
            }
            var smtp = new TcpListener(host, smtpPort);
            var pop3 = new TcpListener(host, pop3Port);
            smtp.Start();
            pop3.Start();
            new Thread(() => Serve(smtp, Smtp)) { IsBackground = true }.Start();
            Console.WriteLine("ready");
            Serve(pop3, Pop3);
            return 0;
        }

        static void Serve(TcpListener listener, Action<TextReader, TextWriter> session)
        {
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() =>
                {
                    try
                    {
                        using (client)
                        using (NetworkStream stream = client.GetStream())
                        {
                            var reader = new StreamReader(stream, Bytes);
                            var writer = new StreamWriter(stream, Bytes) { NewLine = "\r\n", AutoFlush = true };
                            session(reader, writer);
                        }
                    }
                    catch (IOException)
                    {
                        // The client went away.
                    }
                }) { IsBackground = true }.Start();
            }
        }

        static bool LogIn(string name, string password)
        {
            string known;
            return Accounts.Count == 0 || (name != null && Accounts.TryGetValue(name, out known) && known == password);
        }

        static string Decode(string base64)
        {
            try
            {
                return Encoding.UTF8.GetString(Convert.FromBase64String(base64));
            }
            catch (FormatException)
            {
                return null;
            }
        }

        static void Smtp(TextReader reader, TextWriter writer)
        {
            writer.WriteLine("220 localhost ESMTP MailServer");
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                string[] words = line.Split(new[] { ' ' }, 3);
                switch (words[0].ToUpperInvariant())
                {
                    case "EHLO":
                        writer.WriteLine("250-localhost");
                        // The advertised AUTH is never required: MAIL, RCPT and DATA get the same
                        // replies with or without a login, whereas a server that enforces SMTP
                        // AUTH refuses mail from a client that has not logged in.
                        writer.WriteLine("250 AUTH PLAIN LOGIN");
                        break;
                    case "HELO":
                    // The addresses given with MAIL and RCPT are not read or kept. The stored file
                    // holds only the DATA text, so any account that logs in over POP3 sees every
                    // message.
                    case "MAIL":
                    case "RCPT":
                    case "RSET":
                    case "NOOP":
                        writer.WriteLine("250 OK");
                        break;
                    case "AUTH":
                        string name = null, password = null;
                        if (words.Length > 1 && words[1].ToUpperInvariant() == "PLAIN")
                        {
                            string plain = Decode(words.Length > 2 ? words[2] : Ask(reader, writer, ""));
                            string[] parts = plain == null ? new string[0] : plain.Split('\0');
                            if (parts.Length == 3)
                            {
                                name = parts[1];
                                password = parts[2];
                            }
                        }
                        else if (words.Length > 1 && words[1].ToUpperInvariant() == "LOGIN")
                        {
                            name = Decode(words.Length > 2 ? words[2] : Ask(reader, writer, "VXNlcm5hbWU6"));
                            password = Decode(Ask(reader, writer, "UGFzc3dvcmQ6"));
                        }
                        writer.WriteLine(name != null && LogIn(name, password) ? "235 Authentication successful" : "535 Authentication failed");
                        break;
                    case "DATA":
                        writer.WriteLine("354 End data with <CR><LF>.<CR><LF>");
                        var message = new StringBuilder();
                        while ((line = reader.ReadLine()) != null && line != ".")
                            message.Append(line.StartsWith(".") ? line.Substring(1) : line).Append("\r\n");
                        // The name starts with the UTC time, so sorting the names ordinally at
                        // PASS lists messages in arrival order. The GUID keeps two messages stored
                        // in the same tick apart.
                        string file = Path.Combine(mailbox, DateTime.UtcNow.ToString("yyyyMMddHHmmssfffffff") + "." + Guid.NewGuid().ToString("N") + ".eml");
                        File.WriteAllText(file, message.ToString(), Bytes);
                        writer.WriteLine("250 OK");
                        break;
                    case "QUIT":
                        writer.WriteLine("221 Bye");
                        return;
                    default:
                        writer.WriteLine("502 Command not implemented");
                        break;
                }
            }
        }

        static string Ask(TextReader reader, TextWriter writer, string challenge)
        {
            writer.WriteLine("334 " + challenge);
            return reader.ReadLine() ?? "";
        }

        static void Pop3(TextReader reader, TextWriter writer)
        {
            writer.WriteLine("+OK MailServer ready");
            string user = null;
            List<string> messages = null;
            var deleted = new HashSet<int>();
            string line;
            while ((line = reader.ReadLine()) != null)
            {
                string[] words = line.Split(' ');
                string command = words[0].ToUpperInvariant();
                int number = 0;
                bool numbered = words.Length > 1 && int.TryParse(words[1], out number);
                // USER and PASS are accepted in either order. With no --account given, a PASS
                // alone logs in, since LogIn then accepts a null name.
                if (messages == null && command != "CAPA" && command != "USER" && command != "PASS" && command != "QUIT")
                {
                    writer.WriteLine("-ERR Not logged in");
                    continue;
                }
                if (numbered && (number < 1 || number > messages.Count || deleted.Contains(number)))
                {
                    writer.WriteLine("-ERR No such message");
                    continue;
                }
                switch (command)
                {
                    case "CAPA":
                        writer.WriteLine("+OK");
                        writer.WriteLine("USER");
                        writer.WriteLine("UIDL");
                        writer.WriteLine("TOP");
                        writer.WriteLine(".");
                        break;
                    case "USER":
                        user = words.Length > 1 ? line.Substring(5) : null;
                        writer.WriteLine("+OK");
                        break;
                    case "PASS":
                        if (!LogIn(user, line.Length > 5 ? line.Substring(5) : ""))
                        {
                            writer.WriteLine("-ERR Authentication failed");
                            break;
                        }
                        // The list is taken once at login, and message numbers index it from 1.
                        // Mail stored after this is not seen until the next login.
                        messages = Directory.GetFiles(mailbox, "*.eml").OrderBy(f => f, StringComparer.Ordinal).ToList();
                        writer.WriteLine("+OK Logged in");
                        break;
                    case "STAT":
                        var kept = Kept(messages, deleted).ToList();
                        writer.WriteLine("+OK " + kept.Count + " " + kept.Sum(n => Size(messages, n)));
                        break;
                    case "LIST":
                    case "UIDL":
                        Func<int, string> describe = n => n + " " + (command == "LIST" ? Size(messages, n).ToString() : Path.GetFileNameWithoutExtension(messages[n - 1]));
                        if (numbered)
                        {
                            writer.WriteLine("+OK " + describe(number));
                            break;
                        }
                        writer.WriteLine("+OK");
                        foreach (int n in Kept(messages, deleted))
                            writer.WriteLine(describe(n));
                        writer.WriteLine(".");
                        break;
                    case "RETR":
                    case "TOP":
                        if (!numbered)
                        {
                            writer.WriteLine("-ERR Message number needed");
                            break;
                        }
                        string[] lines = File.ReadAllText(messages[number - 1], Bytes).Split(new[] { "\r\n" }, StringSplitOptions.None);
                        int count = lines.Length - 1;
                        if (command == "TOP")
                            count = Math.Min(count, Array.IndexOf(lines, "") + 1 + (words.Length > 2 ? int.Parse(words[2]) : 0));
                        writer.WriteLine("+OK " + Size(messages, number) + " octets");
                        foreach (string text in lines.Take(count))
                            writer.WriteLine(text.StartsWith(".") ? "." + text : text);
                        writer.WriteLine(".");
                        break;
                    case "DELE":
                        if (numbered)
                            deleted.Add(number);
                        writer.WriteLine(numbered ? "+OK Deleted" : "-ERR Message number needed");
                        break;
                    case "RSET":
                        deleted.Clear();
                        writer.WriteLine("+OK");
                        break;
                    case "NOOP":
                        writer.WriteLine("+OK");
                        break;
                    case "QUIT":
                        // As in POP3, files are removed only at QUIT. A connection that drops
                        // first deletes nothing.
                        foreach (int n in deleted)
                            File.Delete(messages[n - 1]);
                        writer.WriteLine("+OK Bye");
                        return;
                    default:
                        writer.WriteLine("-ERR Command not implemented");
                        break;
                }
            }
        }

        static IEnumerable<int> Kept(List<string> messages, HashSet<int> deleted)
        {
            return Enumerable.Range(1, messages.Count).Where(n => !deleted.Contains(n));
        }

        static long Size(List<string> messages, int number)
        {
            return new FileInfo(messages[number - 1]).Length;
        }
    }
}
