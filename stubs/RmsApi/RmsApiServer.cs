// Stand-in for the marketplace's RMS order web API (es/2.0/order/searchOrder, getOrder and
// updateOrderShipping), which cannot be reached here. A small HTTP server on 127.0.0.1 answers those
// three calls, in the JSON the program's RMS/*.vb send and parse, from the orders held in a JSON file:
//   {"orders": [ {order in the shape getOrder returns: orderNumber, orderProgress, orderDatetime, ...} ],
//    "updates": [ every updateOrderShipping request received, in order ]}
// updateOrderShipping also writes its shipping rows into the order's packages. The program is pointed
// at it by the settings key RmsApiUrl (see RMS/Constant.vb). Run: mono RmsApi.exe orders.json [port]
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace RmsApi
{
    public sealed class RmsApiServer : IDisposable
    {
        private readonly string _file;
        private readonly HttpListener _listener = new HttpListener();
        private readonly object _lock = new object();

        /// <summary>The URL to store under RmsApiUrl, e.g. http://127.0.0.1:50123/</summary>
        public string BaseUrl { get; }

        /// <summary>Starts serving ordersFile on 127.0.0.1:port (a free port when 0).</summary>
        public RmsApiServer(string ordersFile, int port = 0)
        {
            _file = ordersFile;
            if (port == 0)
            {
                var probe = new TcpListener(IPAddress.Loopback, 0);
                probe.Start();
                port = ((IPEndPoint)probe.LocalEndpoint).Port;
                probe.Stop();
            }
            BaseUrl = "http://127.0.0.1:" + port + "/";
            _listener.Prefixes.Add(BaseUrl);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Dispose()
        {
            _listener.Close();
        }

        public static void Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: RmsApi.exe orders.json [port]");
                Environment.Exit(2);
            }
            using (var server = new RmsApiServer(args[0], args.Length > 1 ? int.Parse(args[1]) : 0))
            {
                Console.WriteLine(server.BaseUrl);
                Thread.Sleep(Timeout.Infinite);
            }
        }

        private void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try
                {
                    ctx = _listener.GetContext();
                }
                catch (Exception)
                {
                    return; // closed
                }
                try
                {
                    Handle(ctx);
                }
                catch (JsonException ex)
                {
                    Reply(ctx, 400, Error("ES02-01", ex.Message));
                }
                catch (Exception ex)
                {
                    Reply(ctx, 500, Error("ES99-01", ex.Message));
                }
            }
        }

        private void Handle(HttpListenerContext ctx)
        {
            if (ctx.Request.HttpMethod != "POST")
            {
                Reply(ctx, 405, Error("ES03-01", "POST only"));
                return;
            }
            // "ESA " + Base64(serviceSecret:licenseKey); both parts must be given.
            string auth = ctx.Request.Headers["Authorization"] ?? string.Empty;
            string[] keys = auth.StartsWith("ESA ") ? Encoding.ASCII.GetString(Convert.FromBase64String(auth.Substring(4))).Split(':') : new string[0];
            // Any non-empty serviceSecret and licenseKey are accepted, since the stub keeps no
            // issued keys, while the real service rejects keys it did not issue.
            if (keys.Length != 2 || keys[0].Length == 0 || keys[1].Length == 0)
            {
                Reply(ctx, 401, Error("ES01-01", "serviceSecret or licenseKey is not given"));
                return;
            }

            string body;
            using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
            {
                body = reader.ReadToEnd();
            }
            JObject request = Parse(body);
            string path = ctx.Request.Url.AbsolutePath.TrimEnd('/');
            string call = path.Substring(path.LastIndexOf('/') + 1);

            lock (_lock)
            {
                // The file is read again on every request, and updateOrderShipping rewrites all of
                // it. Edits made to the file between calls therefore show in the next answer, and
                // the updates array grows by one request per call. The real service keeps no such
                // file.
                JObject data = Parse(File.ReadAllText(_file, Encoding.UTF8));
                JArray orders = data["orders"] as JArray ?? new JArray();
                switch (call)
                {
                    case "searchOrder":
                        Reply(ctx, 200, SearchOrder(orders, request));
                        break;
                    case "getOrder":
                        Reply(ctx, 200, GetOrder(orders, request));
                        break;
                    case "updateOrderShipping":
                        JObject result = UpdateOrderShipping(orders, request);
                        if (data["updates"] == null) data["updates"] = new JArray();
                        ((JArray)data["updates"]).Add(request);
                        File.WriteAllText(_file, data.ToString(Formatting.Indented), new UTF8Encoding(false));
                        Reply(ctx, 200, result);
                        break;
                    default:
                        Reply(ctx, 404, Error("ES04-01", "unknown API " + path));
                        break;
                }
            }
        }

        /// <summary>
        /// Orders whose orderProgress is in orderProgressList (any when empty) and whose orderDatetime lies
        /// between startDatetime and endDatetime, oldest first, one page of them.
        /// </summary>
        private static JObject SearchOrder(JArray orders, JObject request)
        {
            List<int> progress = (request["orderProgressList"] as JArray ?? new JArray()).Values<int>().ToList();
            DateTimeOffset from = ParseDate((string)request["startDatetime"]);
            DateTimeOffset to = ParseDate((string)request["endDatetime"]);
            List<JToken> found = orders
                .Where(o => progress.Count == 0 || progress.Contains(ToInt(o["orderProgress"])))
                .Select(o => new { o, at = ParseDate((string)o["orderDatetime"]) })
                .Where(x => from <= x.at && x.at <= to)
                .OrderBy(x => x.at)
                .Select(x => x.o)
                .ToList();

            JToken page = request["PaginationRequestModel"] ?? new JObject();
            int amount = Math.Max(1, ToInt(page["requestRecordsAmount"], 1000));
            int pageNo = Math.Max(1, ToInt(page["requestPage"], 1));
            return new JObject(
                new JProperty("MessageModelList", new JArray(Message("INFO", "SEARCH-OK", found.Count + " orders found", null))),
                new JProperty("orderNumberList", new JArray(found.Skip((pageNo - 1) * amount).Take(amount).Select(o => o["orderNumber"]))),
                new JProperty("PaginationResponseModel", new JObject(
                    new JProperty("totalRecordsAmount", found.Count),
                    new JProperty("totalPages", (found.Count + amount - 1) / amount),
                    new JProperty("requestPage", pageNo))));
        }

        /// <summary>The held orders of orderNumberList, with one message per number asked for.</summary>
        private static JObject GetOrder(JArray orders, JObject request)
        {
            var messages = new JArray();
            var models = new JArray();
            foreach (string number in (request["orderNumberList"] as JArray ?? new JArray()).Values<string>())
            {
                JToken order = FindOrder(orders, number);
                if (order == null)
                {
                    messages.Add(Message("ERROR", "GET-NOTFOUND", "order not found", number));
                }
                else
                {
                    messages.Add(Message("INFO", "GET-OK", "order found", number));
                    models.Add(order);
                }
            }
            return new JObject(new JProperty("MessageModelList", messages), new JProperty("OrderModelList", models));
        }

        /// <summary>
        /// Writes each basket's shipping rows into the order's package of that basketId: a row with a
        /// shippingDetailId replaces that row, a row with 0 is added under the next free id.
        /// </summary>
        private static JObject UpdateOrderShipping(JArray orders, JObject request)
        {
            string number = (string)request["orderNumber"];
            JToken order = FindOrder(orders, number);
            if (order == null)
            {
                return new JObject(new JProperty("MessageModelList", new JArray(Message("ERROR", "UPDATE-NOTFOUND", "order not found", number))));
            }
            var messages = new JArray();
            var packages = order["PackageModelList"] as JArray ?? new JArray();
            int nextId = packages.SelectMany(p => p["ShippingModelList"] as JArray ?? new JArray()).Select(s => ToInt(s["shippingDetailId"])).DefaultIfEmpty(0).Max() + 1;
            foreach (JToken basket in request["BasketidModelList"] as JArray ?? new JArray())
            {
                JToken package = packages.FirstOrDefault(p => ToInt(p["basketId"]) == ToInt(basket["basketId"]));
                if (package == null)
                {
                    messages.Add(Message("ERROR", "UPDATE-NOBASKET", "basket " + basket["basketId"] + " not found", number));
                    continue;
                }
                if (!(package["ShippingModelList"] is JArray rows))
                {
                    rows = new JArray();
                    package["ShippingModelList"] = rows;
                }
                foreach (JToken shipping in basket["ShippingModelList"] as JArray ?? new JArray())
                {
                    int id = ToInt(shipping["shippingDetailId"]);
                    JToken row = id == 0 ? null : rows.FirstOrDefault(r => ToInt(r["shippingDetailId"]) == id);
                    if (row == null)
                    {
                        row = new JObject(new JProperty("shippingDetailId", (id == 0 ? nextId++ : id).ToString()));
                        rows.Add(row);
                    }
                    foreach (string name in new[] { "shippingNumber", "deliveryCompany", "deliveryCompanyName", "shippingDate" })
                    {
                        row[name] = shipping[name];
                    }
                }
            }
            if (messages.Count == 0)
            {
                messages.Add(Message("INFO", "UPDATE-OK", "shipping updated", number));
            }
            return new JObject(new JProperty("MessageModelList", messages));
        }

        /// <summary>Dates stay the text they were written as.</summary>
        private static JObject Parse(string json)
        {
            using (var reader = new JsonTextReader(new StringReader(json)) { DateParseHandling = DateParseHandling.None })
            {
                return JObject.Load(reader);
            }
        }

        private static JToken FindOrder(JArray orders, string number)
        {
            return orders.FirstOrDefault(o => (string)o["orderNumber"] == number);
        }

        private static JObject Message(string type, string code, string text, string orderNumber)
        {
            var message = new JObject(new JProperty("messageType", type), new JProperty("messageCode", code), new JProperty("message", text));
            if (orderNumber != null) message["orderNo"] = orderNumber;
            return message;
        }

        /// <summary>The error body, {"Results": {"errorCode", "message"}}.</summary>
        private static JObject Error(string code, string message)
        {
            return new JObject(new JProperty("Results", new JObject(new JProperty("errorCode", code), new JProperty("message", message))));
        }

        private static void Reply(HttpListenerContext ctx, int status, JObject body)
        {
            byte[] bytes = new UTF8Encoding(false).GetBytes(body.ToString(Formatting.None));
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "application/json; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        /// <summary>"2024-05-01T10:00:00+0900" (also +09:00); a missing value is the earliest/any date.</summary>
        private static DateTimeOffset ParseDate(string value)
        {
            if (string.IsNullOrEmpty(value)) return DateTimeOffset.MinValue;
            return DateTimeOffset.Parse(Regex.Replace(value, @"([+-]\d\d)(\d\d)$", "$1:$2"), System.Globalization.CultureInfo.InvariantCulture);
        }

        private static int ToInt(JToken token, int empty = 0)
        {
            return int.TryParse((string)token, out int value) ? value : empty;
        }
    }
}
