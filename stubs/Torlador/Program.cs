// Stand-in for the track-and-trace SOAP service (SOAP 1.1 over HTTPS with Basic auth) that Torlador.Service calls.
using System.Net;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Text.Json.Nodes;
using System.Xml.Linq;

// args: data file, certificate PEM, key PEM, port
var data = JsonNode.Parse(File.ReadAllText(args[0]));
var users = data["users"].AsArray().ToDictionary(u => (string)u["user"], u => ((string)u["password"], (string)u["gln"]));
var glns = users.Values.Select(v => v.Item2).Concat(data["stakeholders"].AsArray().Select(g => (string)g)).ToHashSet();
var drugs = data["drugs"].AsArray().ToDictionary(d => (string)d["gtin"]);
var dispatches = data["dispatches"].AsArray().ToDictionary(d => (string)d["id"]);
var codes = data["codes"].AsObject();
var units = new Dictionary<string, Unit>();
foreach (var d in dispatches.Values)
    foreach (var p in d["products"].AsArray())
        units[(string)p["gtin"] + "/" + (string)p["sn"]] = new Unit { Bn = (string)p["bn"], Xd = (string)p["xd"], Owner = (string)d["to"], State = "transit" };
long seq = 40000000000;
XNamespace S = "http://schemas.xmlsoap.org/soap/envelope/";

var builder = WebApplication.CreateSlimBuilder();
builder.Logging.ClearProviders();
builder.WebHost.ConfigureKestrel(k => k.Listen(IPAddress.Loopback, int.Parse(args[3]),
    l => l.UseHttps(X509Certificate2.CreateFromPemFile(args[1], args[2]))));
var app = builder.Build();
app.MapPost("/ws/{svc}/{svc2}", async ctx =>
{
    var svc = (string)ctx.Request.RouteValues["svc"];
    string gln = null;
    var auth = ctx.Request.Headers.Authorization.ToString();
    if (auth.StartsWith("Basic "))
    {
        var up = Encoding.UTF8.GetString(Convert.FromBase64String(auth[6..])).Split(':', 2);
        if (up.Length == 2 && users.TryGetValue(up[0], out var u) && u.Item1 == up[1]) gln = u.Item2;
    }
    if (gln == null)
    {
        ctx.Response.StatusCode = 401;
        ctx.Response.Headers.WWWAuthenticate = "Basic realm=\"dtts\"";
        return;
    }
    var doc = await XDocument.LoadAsync(ctx.Request.Body, LoadOptions.None, default);
    var req = doc.Descendants().First(e => e.Name.LocalName == "Body").Elements().FirstOrDefault();
    XElement answer;
    try
    {
        // The answer's element takes the request element's namespace: Mono's WCF sends and reads it unqualified.
        var rns = req?.Name.Namespace ?? XNamespace.None;
        lock (units) answer = new XElement(rns + (svc + "Response"), rns == XNamespace.None ? null : new XAttribute(XNamespace.Xmlns + "ns2", rns), Run(svc, gln, req));
    }
    catch (Fault f)
    {
        // No fault detail: Mono's WCF reads a detail only as its own ExceptionDetail.
        ctx.Response.StatusCode = 500;
        answer = new XElement(S + "Fault", new XElement("faultcode", "S:Server"), new XElement("faultstring", f.Message));
    }
    var bytes = Encoding.UTF8.GetBytes(new XElement(S + "Envelope", new XAttribute(XNamespace.Xmlns + "S", S), new XElement(S + "Body", answer)).ToString(SaveOptions.DisableFormatting));
    ctx.Response.ContentType = "text/xml; charset=utf-8";
    ctx.Response.ContentLength = bytes.Length;
    await ctx.Response.Body.WriteAsync(bytes);
});
app.Run();

string Val(XElement e, string name) => e?.Elements().FirstOrDefault(x => x.Name.LocalName == name)?.Value?.Trim() ?? "";

string Day(string s) => DateTime.TryParse(s[..Math.Min(10, s.Length)], out var d) ? d.ToString("yyyy-MM-dd") : "";

string Text(string code, int lang) => codes.ContainsKey(code) ? (string)codes[code][lang] : "";

object[] Run(string svc, string gln, XElement req)
{
    var products = req?.Descendants().Where(e => e.Name.LocalName == "PRODUCT")
        .Select(p => (gtin: Val(p, "GTIN"), sn: Val(p, "SN"), bn: Val(p, "BN"), xd: Day(Val(p, "XD")))).ToList();
    string toGln = Val(req, "TOGLN");
    switch (svc)
    {
        case "DrugListService":
            var status = Val(req, "DRUGSTATUS");
            return [new XElement("DRUGLIST", drugs.Values.Where(d => status is "-1" or "" || (status == "1") == ((bool?)d["active"] ?? true))
                .Select(d => new XElement("DRUG", new XElement("GTIN", (string)d["gtin"]), new XElement("DRUGNAME", (string)d["name"]),
                    new XElement("GENERICNAME", (string)d["generic"]), new XElement("REGISTRATIONNUMBER", (string)d["regNo"]), new XElement("PRICE", (decimal)d["price"]))))];
        case "ErrorCodeListService":
            return [new XElement("ERRORCODELIST", codes.Select(c => new XElement("ERROR", new XElement("CODE", c.Key),
                new XElement("ERRORCODEDESC", new XElement("DESC", new XElement("DESCRIPTION", Text(c.Key, 0))), new XElement("DESC", new XElement("DESCRIPTION", Text(c.Key, 1)))))))];
        case "AcceptService":
            return Notify(products, p => Accept(gln, p));
        case "PharmacySaleService":
        case "PharmacySaleCancelService":
            if (toGln == "") throw new Fault("11019");
            if (toGln != "0000000000000" && !glns.Contains(toGln)) throw new Fault("11003");
            return Notify(products, p => svc == "PharmacySaleService" ? Sale(gln, p) : Cancel(gln, p));
        case "ReturnService":
            if (toGln == "") throw new Fault("11019");
            if (!glns.Contains(toGln) || toGln == gln) throw new Fault("11003");
            return Notify(products, p => Return(gln, p, toGln));
        case "AcceptDispatchService":
        case "DispatchDetailService":
            if (!dispatches.TryGetValue(Val(req, "DISPATCHNOTIFICATIONID"), out var dsp) || (string)dsp["to"] != gln) throw new Fault("11819");
            var items = dsp["products"].AsArray().Select(p => (gtin: (string)p["gtin"], sn: (string)p["sn"], bn: (string)p["bn"], xd: (string)p["xd"])).ToList();
            if (svc == "AcceptDispatchService") return Notify(items, p => Accept(gln, p));
            return [new XElement("NOTIFICATIONID", (string)dsp["id"]), new XElement("PRODUCTLIST", items.Select(p => new XElement("PRODUCT",
                new XElement("GTIN", p.gtin), new XElement("SN", p.sn), new XElement("BN", p.bn), new XElement("XD", p.xd))))];
    }
    throw new Fault("11021");
}

object[] Notify(List<(string gtin, string sn, string bn, string xd)> products, Func<(string gtin, string sn, string bn, string xd), string> act)
{
    if (products == null || products.Count == 0) throw new Fault("11013");
    return [new XElement("NOTIFICATIONID", Interlocked.Increment(ref seq)), new XElement("PRODUCTLIST", products.Select(p =>
        new XElement("PRODUCT", new XElement("GTIN", p.gtin), new XElement("SN", p.sn), new XElement("RC", Check(p) ?? act(p)))))];
}

string Check((string gtin, string sn, string bn, string xd) p)
{
    if (p.gtin == "" || p.sn == "" || p.bn == "" || p.xd == "") return "11013";
    if (!drugs.TryGetValue(p.gtin, out var drug)) return "10201";
    if ((bool?)drug["active"] == false) return "11006";
    if (DateTime.Parse(p.xd) < DateTime.Today) return "10202";
    var u = units.GetValueOrDefault(p.gtin + "/" + p.sn);
    if (u != null && (u.Bn != p.bn || u.Xd != p.xd)) return "10203";
    return null;
}

string Accept(string gln, (string gtin, string sn, string bn, string xd) p)
{
    var key = p.gtin + "/" + p.sn;
    var u = units.GetValueOrDefault(key);
    if (u == null) units[key] = u = new Unit { Bn = p.bn, Xd = p.xd, Owner = gln, State = "transit" };
    if (u.State == "sold") return "10204";
    if (u.State == "stock") return u.Owner == gln ? "10210" : "10209";
    if (u.Owner != gln) return "10205";
    u.State = "stock";
    return "00000";
}

string Sale(string gln, (string gtin, string sn, string bn, string xd) p)
{
    var u = units.GetValueOrDefault(p.gtin + "/" + p.sn);
    if (u?.State == "sold") return "10204";
    if (u?.State != "stock" || u.Owner != gln) return "10211";
    u.State = "sold";
    return "00000";
}

string Cancel(string gln, (string gtin, string sn, string bn, string xd) p)
{
    var u = units.GetValueOrDefault(p.gtin + "/" + p.sn);
    if (u == null || u.Owner != gln || u.State == "transit") return "10211";
    if (u.State == "stock") return "10210";
    u.State = "stock";
    return "00000";
}

string Return(string gln, (string gtin, string sn, string bn, string xd) p, string toGln)
{
    var u = units.GetValueOrDefault(p.gtin + "/" + p.sn);
    if (u?.State == "sold" && u.Owner == gln) return "10204";
    if (u?.State != "stock" || u.Owner != gln) return "10211";
    u.State = "transit";
    u.Owner = toGln;
    return "00000";
}

class Unit { public string Bn, Xd, Owner, State; }

class Fault(string code) : Exception(code);
