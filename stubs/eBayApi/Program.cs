// Stand-in for eBay's API servers, which cannot be reached from here. A plain HTTP server on
// 127.0.0.1 (port from the command line) that answers the calls of the eBay SDK (003/004) from
// the data folder it is given: the category tree with its characteristic sets (categories.xml,
// shipped in data/), users (users.xml), the items it was sent (items.xml, which it writes), and the
// transactions, orders and feedback a run or test puts there (transactions.xml, orders.xml,
// feedback.xml). The file datasource-down in the folder makes GetSellerTransactions report
// eBay's transaction data as out of reach (warning 16100).
//
//     mono eBayApi.exe <port> [data folder]   (default: eBayApi-data beside the exe, a copy of data/)
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Xml;

namespace eBayApi
{
	static class Program
	{
		static int Main(string[] args)
		{
			if (args.Length < 1)
			{
				Console.Error.WriteLine("usage: eBayApi.exe <port> [data folder]");
				return 2;
			}
			string baseUrl = string.Format("http://127.0.0.1:{0}/", int.Parse(args[0]));
			string folder = Path.GetFullPath(args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "eBayApi-data"));
			ApiServer server = new ApiServer(folder, baseUrl);

			HttpListener listener = new HttpListener();
			listener.Prefixes.Add(baseUrl);
			listener.Start();
			Console.WriteLine("eBay API stand-in at {0}, data in {1}", baseUrl, folder);

			while (true)
			{
				HttpListenerContext context = listener.GetContext();
				try
				{
					Handle(server, context);
				}
				catch (Exception e)
				{
					Console.Error.WriteLine(e);
					context.Response.StatusCode = 500;
				}
				context.Response.Close();
			}
		}

		static void Handle(ApiServer server, HttpListenerContext context)
		{
			byte[] body;
			if (context.Request.HttpMethod == "GET")
			{
				body = server.Picture(context.Request.Url.AbsolutePath);
				if (body == null)
				{
					context.Response.StatusCode = 404;
					return;
				}
				context.Response.ContentType = "image/jpeg";
			}
			else
			{
				XmlDocument request = new XmlDocument();
				request.XmlResolver = null;
				request.Load(context.Request.InputStream);
				XmlDocument response = server.Answer(request);
				Console.WriteLine("{0} {1}", request.DocumentElement.SelectSingleNode("Verb").InnerText,
					response.SelectSingleNode("/eBay/Errors") == null ? "ok" : response.SelectSingleNode("/eBay/Errors").InnerText);
				body = Encoding.UTF8.GetBytes(response.OuterXml);
				context.Response.ContentType = "text/xml; charset=utf-8";
			}
			context.Response.ContentLength64 = body.Length;
			context.Response.OutputStream.Write(body, 0, body.Length);
		}
	}
}
