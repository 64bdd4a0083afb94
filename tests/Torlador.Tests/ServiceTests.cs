// T1: Torlador.Service against the track-and-trace stand-in (stubs/Torlador, started by its start.sh).
using System;
using System.Linq;
using Torlador;
using Xunit;

public class ServiceTests
{
    const string Gtin = "06285074000109", Bn = "B2501";
    static readonly DateTime Xd = new DateTime(2030, 12, 31);
    /// <summary>
    /// Shared by every test in the class; Interlocked.Increment keeps serials unique even when
    /// NewSn is called at the same millisecond.
    /// </summary>
    static int counter;
    readonly Service service = new Service(3072, "6281100000017ph1", "Pharm#1");

    /// <summary>
    /// A timestamp down to milliseconds plus the counter makes each serial one the service has not
    /// yet seen, since its stock persists from run to run.
    /// </summary>
    static string NewSn() => "T" + DateTime.Now.ToString("yyMMddHHmmssfff") + System.Threading.Interlocked.Increment(ref counter);

    /// <summary>
    /// Fails the test unless there is no error and a notification id came back; Single also fails
    /// unless exactly one product result is returned.
    /// </summary>
    string Accept(string sn)
    {
        var r = service.Accept(new[] { new Torlador.AcceptService.product { GTIN = Gtin, SN = sn, BN = Bn, XD = Xd, XDSpecified = true } });
        Assert.Null(r.Item2);
        Assert.False(string.IsNullOrEmpty(r.Item1.NOTIFICATIONID));
        return r.Item1.PRODUCTLIST.Single().RC;
    }

    /// <summary>
    /// Unlike Accept, this checks neither Item2 nor the notification id and just returns the single
    /// product's RC.
    /// </summary>
    string Sale(string sn) => service.Sale(new[] { new Torlador.PharmacySaleService.product { GTIN = Gtin, SN = sn, BN = Bn, XD = Xd, XDSpecified = true } }).Item1.PRODUCTLIST.Single().RC;

    [Fact]
    public void AcceptPutsUnitIntoOwnStock()
    {
        var sn = NewSn();
        Assert.Equal("00000", Accept(sn));
        // Accepting the same serial twice gives a different code, so the service tracks each unit
        // by its serial.
        Assert.Equal("10210", Accept(sn));
    }

    [Fact]
    public void SaleSellsUnitOnce()
    {
        var sn = NewSn();
        Accept(sn);
        Assert.Equal("00000", Sale(sn));
        // 10204 is the code that the service's error list describes as already sold.
        Assert.Equal("10204", Sale(sn));
    }

    [Fact]
    public void SaleCancelPutsUnitBackIntoStock()
    {
        var sn = NewSn();
        Accept(sn);
        Sale(sn);
        var r = service.SaleCancel(new[] { new Torlador.PharmacySaleCancelService.product { GTIN = Gtin, SN = sn, BN = Bn, XD = Xd, XDSpecified = true } });
        Assert.Null(r.Item2);
        Assert.Equal("00000", r.Item1.PRODUCTLIST.Single().RC);
        // A second sale going through is what proves the cancel restored the unit to stock.
        Assert.Equal("00000", Sale(sn));
    }

    [Fact]
    public void ReturnMovesUnitOutOfStock()
    {
        var sn = NewSn();
        Accept(sn);
        var products = new[] { new Torlador.ReturnService.product { GTIN = Gtin, SN = sn, BN = Bn, XD = Xd, XDSpecified = true } };
        var r = service.Return("6281100000048", products);
        Assert.Equal("00000", r.Item1.PRODUCTLIST.Single().RC);
        // Once returned to the given stakeholder, the unit can no longer be sold from this stock.
        Assert.Equal("10211", Sale(sn));
    }

    [Fact]
    public void RequestFaultBecomesError()
    {
        // An unknown stakeholder number faults the request; Service puts that fault into Item2 and
        // leaves Item1 null.
        var r = service.Return("6281100009999", new[] { new Torlador.ReturnService.product { GTIN = Gtin, SN = NewSn(), BN = Bn, XD = Xd, XDSpecified = true } });
        Assert.Null(r.Item1);
        Assert.Equal("11003", r.Item2.Code);
        // The trailing space is part of the text the service sends and is compared exactly.
        Assert.Equal("Undefined Stakeholder number (GLN) ", r.Item2.EnText);
    }

    [Fact]
    public void DrugListMapsDrugs()
    {
        // Single fails if the GTIN is missing from the list or listed more than once.
        var drug = service.GetDrugList().Single(d => d.GTIN == Gtin);
        Assert.Equal("PARACETAMOL 500MG TABLETS", drug.Name);
        Assert.Equal("PARACETAMOL", drug.GenericName);
        Assert.Equal("12-345-67", drug.RegNo);
        Assert.Equal(7.5m, drug.Price);
    }

    [Fact]
    public void DrugListAppliesTheTlsKindOnAFirstCall()
    {
        // A domain of its own, whose process-wide protocol is TLS 1.0 and has made no call yet; the stand-in refuses TLS 1.0.
        var domain = AppDomain.CreateDomain("OlderTls", null, AppDomain.CurrentDomain.SetupInformation);
        // DrugListProbe derives from MarshalByRefObject, so this returns a proxy and Count runs
        // inside the new domain.
        var probe = (DrugListProbe)domain.CreateInstanceAndUnwrap(typeof(DrugListProbe).Assembly.FullName, typeof(DrugListProbe).FullName);
        // The counts match only if Service sets the protocol it needs on its first call in that
        // domain.
        Assert.Equal(service.GetDrugList().Count, probe.Count());
        AppDomain.Unload(domain);
    }

    [Fact]
    public void WrongPasswordIsThrownNotMapped()
    {
        // The password is the only thing different from the shared service.
        var wrong = new Service(3072, "6281100000017ph1", "wrong");
        var ex = Assert.ThrowsAny<Exception>(() => wrong.Accept(new[] { new Torlador.AcceptService.product { GTIN = Gtin, SN = NewSn(), BN = Bn, XD = Xd, XDSpecified = true } }));
        // Bad credentials surface as a thrown exception carrying HTTP 401, not as an Item2 error.
        Assert.Contains("401", ex.Message);
    }

    [Fact]
    public void ErrorListComesFromService()
    {
        var e = service.GetErrorList().Single(x => x.CODE == "10204");
        // Descriptions are indexed by position: English at 0, Arabic at 1.
        Assert.Equal("The specified product has already been sold.", e.ERRORCODEDESC[0].DESCRIPTION);
        Assert.Equal("المنتج المحدد قد تم بيعه سابقاً.", e.ERRORCODEDESC[1].DESCRIPTION);
    }

    [Fact]
    public void DispatchIsListedAndAcceptedIntoStock()
    {
        // Lists the units of a dispatch without accepting them.
        var detail = service.DispatchDetail("30000000001");
        Assert.Null(detail.Item2);
        Assert.Equal(new[] { "DSP0000001", "DSP0000002" }, detail.Item1.PRODUCTLIST.Select(p => p.SN));
        var r = service.AcceptDispatch("30000000001");
        Assert.Null(r.Item2);
        Assert.Equal(2, r.Item1.PRODUCTLIST.Length);
        var p0 = detail.Item1.PRODUCTLIST[0];
        // Re-accepting a dispatched unit gives the same repeat code as accepting it twice, so
        // AcceptDispatch put it into stock.
        var again = service.Accept(new[] { new Torlador.AcceptService.product { GTIN = p0.GTIN, SN = p0.SN, BN = p0.BN, XD = p0.XD, XDSpecified = true } });
        Assert.Equal("10210", again.Item1.PRODUCTLIST.Single().RC);
        // An unknown dispatch number comes back as an error in Item2 rather than an exception.
        Assert.Equal("11819", service.AcceptDispatch("39999999999").Item2.Code);
    }
}

public class DrugListProbe : MarshalByRefObject
{
    public int Count()
    {
        // Sets this domain's process-wide protocol to TLS 1.0 before any Service exists in it.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls;
        return new Service(3072, "6281100000017ph1", "Pharm#1").GetDrugList().Count;
    }
}
