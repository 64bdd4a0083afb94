// Example: Torlador.Service against the track-and-trace stand-in: drug list, accept, sale, sale cancel, return, error list.
using System;
using System.Linq;
using Torlador;

class Program
{
    static void Show(string what, string notificationId, string[] rcs, Error error)
    {
        if (error != null) { Console.WriteLine($"{what}: error {error.Code} {error.EnText}"); return; }
        Console.WriteLine($"{what}: notification {notificationId}");
        foreach (var rc in rcs) Console.WriteLine($"  RC {rc} {ErrorHelper.GetErrorMessage(rc, false)}");
    }

    static void Main()
    {
        var service = new Service(3072, "6281100000017ph1", "Pharm#1");
        foreach (var d in service.GetDrugList())
            Console.WriteLine($"{d.GTIN}  {d.Name} ({d.GenericName})  reg {d.RegNo}  price {d.Price}");

        string gtin = "06285074000109", sn = "EX" + DateTime.Now.ToString("yyMMddHHmmss"), bn = "B2501";
        var xd = new DateTime(2030, 12, 31);
        var accept = service.Accept(new[] { new Torlador.AcceptService.product { GTIN = gtin, SN = sn, BN = bn, XD = xd, XDSpecified = true } });
        Show("accept " + sn, accept.Item1?.NOTIFICATIONID, accept.Item1?.PRODUCTLIST.Select(p => p.RC).ToArray(), accept.Item2);
        var sale = service.Sale(new[] { new Torlador.PharmacySaleService.product { GTIN = gtin, SN = sn, BN = bn, XD = xd, XDSpecified = true } });
        Show("sale", sale.Item1?.NOTIFICATIONID, sale.Item1?.PRODUCTLIST.Select(p => p.RC).ToArray(), sale.Item2);
        var cancel = service.SaleCancel(new[] { new Torlador.PharmacySaleCancelService.product { GTIN = gtin, SN = sn, BN = bn, XD = xd, XDSpecified = true } });
        Show("sale cancel", cancel.Item1?.NOTIFICATIONID, cancel.Item1?.PRODUCTLIST.Select(p => p.RC).ToArray(), cancel.Item2);
        var ret = service.Return("6281100000048", new[] { new Torlador.ReturnService.product { GTIN = gtin, SN = sn, BN = bn, XD = xd, XDSpecified = true } });
        Show("return to 6281100000048", ret.Item1?.NOTIFICATIONID, ret.Item1?.PRODUCTLIST.Select(p => p.RC).ToArray(), ret.Item2);

        foreach (var e in service.GetErrorList())
            Console.WriteLine($"{e.CODE}  {e.ERRORCODEDESC[0].DESCRIPTION}");
    }
}
