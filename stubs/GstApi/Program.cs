// Stand-in for the servers that 004's upload service talks to and that can't be had here: the source
// API that serves the registers, the GST API that takes the uploads, and the API that takes the
// responses. An HTTP server on 127.0.0.1 over one folder (the first argument):
//   GET  /api/LoadData/<Register>  serves <folder>/<Register>.json once (then renamed .served); "[]" when
//                                  there is none. Registers: Party, Sale, Purchase, DrCrSale,
//                                  DrCrPurchase, AdvanceSale, AdvancePurchase.
//   POST /api/UploadData/<Route>   needs "Authorization: Authorization <token>"; keeps the body as
//                                  <folder>/UploadData/<Route>.<n>.json and answers the Result shape as
//                                  a JSON string. Its own rule: a row that carries an HSN code column
//                                  (sale, purchase, advance tax) and has no HSN code is refused, with an
//                                  ErrorList entry.
//   POST /api/Response/<Register>  keeps the body as <folder>/Response/<Register>.<n>.json.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Net;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace GstApi
{
    static class Program
    {
        public const string MissingHsnCode = "HSN code is required";
        static string folder;
        static int requests;

        static void Main(string[] args)
        {
            folder = Path.GetFullPath(args[0]);
            string port = args.Length > 1 ? args[1] : ConfigurationManager.AppSettings["Port"];
            HttpListener listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("GST API stand-in on 127.0.0.1:" + port + " over " + folder);
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                int status = 200;
                string answer;
                try
                {
                    answer = Answer(context.Request, ref status);
                }
                catch (Exception e)
                {
                    status = 500;
                    answer = e.Message;
                }
                byte[] body = Encoding.UTF8.GetBytes(answer);
                context.Response.StatusCode = status;
                context.Response.ContentType = "application/json; charset=utf-8";
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }

        static string Answer(HttpListenerRequest request, ref int status)
        {
            string[] path = request.Url.AbsolutePath.Trim('/').Split('/');
            if (path.Length != 3 || path[0] != "api")
            {
                status = 404;
                return "\"Not found\"";
            }
            string name = path[2];
            if (request.HttpMethod == "GET" && path[1] == "LoadData")
            {
                string file = Path.Combine(folder, name + ".json");
                if (!File.Exists(file)) return "[]";
                string json = File.ReadAllText(file);
                File.Move(file, file + ".served");
                return json;
            }
            string posted = new StreamReader(request.InputStream, Encoding.UTF8).ReadToEnd();
            if (request.HttpMethod == "POST" && path[1] == "Response")
            {
                Keep("Response", name, posted);
                return "\"\"";
            }
            if (request.HttpMethod == "POST" && path[1] == "UploadData")
            {
                if (request.Headers["Authorization"] != "Authorization " + ConfigurationManager.AppSettings["Authorization"])
                {
                    status = 401;
                    return "\"Authorization has been denied for this request.\"";
                }
                Keep("UploadData", name, posted);
                bool hsnRows = name == "Sale" || name == "Purchase" || name == "AdvanceTax" || name == "AdvanceTaxPurchase";
                return JsonConvert.SerializeObject(JsonConvert.SerializeObject(Upload(posted, hsnRows)));
            }
            status = 404;
            return "\"Not found\"";
        }

        /// <summary>Checks the rows of one upload: the Result shape, with an ErrorList entry per refused row.</summary>
        static object Upload(string posted, bool hsnRows)
        {
            JArray rows = JObject.Parse(posted)["Push_Data_List"] as JArray;
            if (rows == null)
            {
                return new { IsSuccess = "false", Error = "Push_Data_List is missing", ErrorList = new object[0] };
            }
            List<object> errors = new List<object>();
            foreach (JObject row in rows)
            {
                if (hsnRows && string.IsNullOrWhiteSpace((string)row["HSNCode"]))
                {
                    errors.Add(new
                    {
                        InvoiceNo = (string)(row["DocumentNo"] ?? row["InvoiceNo"]) ?? "",
                        HSNCode = "",
                        ErrorMessage = MissingHsnCode,
                        PartyName = (string)row["PartyName"],
                        PartyCode = (string)row["PartyCode"] ?? "",
                        NoteType = "",
                    });
                }
            }
            return new { IsSuccess = errors.Count == 0 ? "true" : "false", Error = "", ErrorList = errors };
        }

        static void Keep(string kind, string name, string body)
        {
            Directory.CreateDirectory(Path.Combine(folder, kind));
            File.WriteAllText(Path.Combine(folder, kind, name + "." + (++requests) + ".json"), body);
        }
    }
}
