/*
 * Tests the depreciation schedule from AmortizacaoService.ProcessaAmortizacao. It starts with an
 * acquisition row, followed by month-end rows that each add a monthly charge. Alterations open new
 * segments, and the schedule ends by useful life, a full-depreciation date or a write-off.
 * Expected strings compare date, gross, charge, accumulated and net per row, and further asserts
 * cover labels, rate and life. The rounding helpers are tested on their own.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Amortizacoes;
using Amortizacoes.Services;
using Xunit;

public class AmortizacaoServiceTests
{
    readonly AmortizacaoService svc = new AmortizacaoService();

    // "date gross charge accumulated net" per row
    static string[] Rows(List<Amortizacao> l) =>
        l.Select(a => FormattableString.Invariant($"{a.Data:yyyy-MM-dd} {a.ValorBruto:0.00} {a.ValorAmortizacao:0.00} {a.ValorAmortizacaoAcumulada:0.00} {a.ValorLiquido:0.00}")).ToArray();

    // 1200 bought 10 Jan 2020, 5 years at 20 %: 1200 × 20 / 12 / 100 = 20.00 a month.
    static Inventario Item(DateTime? total) => new Inventario
    {
        Data = new DateTime(2020, 1, 10), ValorBruto = 1200, VidaUtil = 5, Taxa = 20, DataAmortizTotal = total,
        LstAlteracao =
        {
            new Alteracao { Data = new DateTime(2020, 5, 15), Valor = 100, Diminuicao = true, CodTipoAlt = "DE" },
            new Alteracao { Data = new DateTime(2020, 3, 31), Valor = 660, VidaUtil = 1, CodTipoAlt = "AV" },
        }
    };

    [Fact]
    public void ScheduleWithIncreaseAndDecrease()
    {
        // Item lists the May decrease before the March increase, yet the expected rows apply them
        // in date order.
        var l = svc.ProcessaAmortizacao(Item(null), new DateTime(2020, 6, 30));

        // Acquisition month counts in full; rows step to month ends. On 31 Mar net 1140 + 660 = 1800,
        // life 5 + 1 = 6, rate 100 / 6, charge 1800 / 72 = 25.00, its own month not charged.
        // On 15 May net 1775 - 100 = 1675, charge 1675 / 72 = 23.2638… → 23.26, May charged.
        Assert.Equal(new[] {
            "2020-01-10 1200.00 0.00 0.00 1200.00",
            "2020-01-31 1200.00 20.00 20.00 1180.00",
            "2020-02-29 1200.00 20.00 40.00 1160.00",
            "2020-03-31 1200.00 20.00 60.00 1140.00",
            "2020-03-31 1800.00 0.00 0.00 1800.00",
            "2020-04-30 1800.00 25.00 25.00 1775.00",
            "2020-05-15 1675.00 0.00 0.00 1675.00",
            "2020-05-31 1675.00 23.26 23.26 1651.74",
            "2020-06-30 1675.00 23.26 46.52 1628.48" }, Rows(l));
        // Only the acquisition and alteration rows carry a visible label; the month-end rows have
        // an empty one.
        Assert.Equal(new[] { "Aquisição", "", "", "", "Alteração", "", "Alteração", "", "" }, l.Select(a => a.TipoVisivel));
        // Row 4 opens the segment after the increase: a life of 5 + 1 = 6 gives a rate of 100 / 6.
        Assert.Equal(100m / 6, l[4].Taxa);
        Assert.Equal(new[] { 5, 6, 6 }, new[] { l[3].VidaUtil, l[5].VidaUtil, l[8].VidaUtil });
    }

    [Fact]
    public void FullDepreciationRowAfterAlterationsAccumulatesTheAlteredGross()
    {
        // The full-depreciation date equals the end date, so its row is the last one.
        var last = svc.ProcessaAmortizacao(Item(new DateTime(2020, 6, 30)), new DateTime(2020, 6, 30)).Last();

        // Charges the remaining 1628.48 at once, so accumulated reaches the row's gross 1675, net 0.
        Assert.Equal("2020-06-30 1675.00 1628.48 1675.00 0.00", Rows(new List<Amortizacao> { last })[0]);
        Assert.Equal(("Amort. valor total", 100m, 0), (last.TipoVisivel, last.Taxa, last.VidaUtil));
    }

    [Fact]
    public void LifeInYearsEndsOnTheLastMonthEndAndSettlesRounding()
    {
        var inv = new Inventario { Data = new DateTime(2021, 1, 10), ValorBruto = 1000, VidaUtil = 1, Taxa = 100 };
        // The end date lies years past the one-year life, so the life stops the schedule rather
        // than the end date: the acquisition row plus 12 month ends.
        var l = svc.ProcessaAmortizacao(inv, new DateTime(2030, 12, 31));

        // 1000 / 12 = 83.33 a month; 1 year from 10 Jan 2021 ends 31 Dec 2021: 12 months charged,
        // 11 × 83.33 = 916.63, the last charge takes the remaining 83.37.
        Assert.Equal(13, l.Count);
        // Row 11 holds the eleventh charge, and its net of 1000 − 916.63 = 83.37 is what the final
        // month must take.
        Assert.Equal("2021-11-30 1000.00 83.33 916.63 83.37", Rows(l)[11]);
        Assert.Equal("2021-12-31 1000.00 83.37 1000.00 0.00", Rows(l)[12]);
    }

    [Fact]
    public void WriteOffEndsTheScheduleWithNoChargeInItsMonth()
    {
        var inv = new Inventario
        {
            Data = new DateTime(2021, 1, 10), ValorBruto = 1000, VidaUtil = 5, Taxa = 20,
            Abate = new Abate { Data = new DateTime(2021, 4, 15), CodTipoAbate = "AB" },
            LstAlteracao = { new Alteracao { Data = new DateTime(2021, 4, 15), Valor = 500, CodTipoAlt = "AV" } }
        };
        var l = svc.ProcessaAmortizacao(inv, new DateTime(2021, 12, 31));

        // 1000 × 20 / 12 / 100 = 16.67; 3 × 16.67 = 50.01. The alteration on the write-off date is dropped.
        Assert.Equal(5, l.Count);
        Assert.Equal("2021-03-31 1000.00 16.67 50.01 949.99", Rows(l)[3]);
        // The write-off row charges nothing and carries 50.01 and 949.99 over from 31 March, so
        // April gets no charge.
        Assert.Equal("2021-04-15 1000.00 0.00 50.01 949.99", Rows(l)[4]);
        Assert.Equal(("Abate", "AB", 0m, 0), (l[4].TipoVisivel, l[4].CodTipoVisivel, l[4].Taxa, l[4].VidaUtil));
        // The same-date alteration is removed from the item's own list, which shows the service
        // changes its input.
        Assert.Empty(inv.LstAlteracao);
    }

    [Fact]
    public void WriteOffRowWithNoPreviousRowHasNoChargeAndNoNet()
    {
        var atual = new Amortizacao(new DateTime(2021, 1, 10), 1000, 5, 20, 1000, "Aquisição", "AQ", 16.67m, 16.67m, "AQ", "Aquisição", 0);
        // With no previous row, the expected row keeps atual's 16.67 as accumulated and shows a
        // net of 0.
        var a = svc.CreateLinhaAbate(atual, null, new DateTime(2021, 1, 20), "AB");

        Assert.Equal("2021-01-20 1000.00 0.00 16.67 0.00", Rows(new List<Amortizacao> { a })[0]);
        Assert.Equal(("Abate", "AB", 0m, 0), (a.Tipo, a.CodTipo, a.Taxa, a.VidaUtil));
    }

    [Fact]
    public void RoundsHalfAwayFromZeroWithANudge()
    {
        // 2.005 and -2.005 round away from zero. 2.00499999995 reaching 2.01 shows that a small
        // nudge is added before rounding, while 2.0049 staying at 2.00 shows the nudge is smaller
        // than 0.0001.
        Assert.Equal(new[] { 2.01m, -2.01m, 2.01m, 2.00m, 0.00m },
            new[] { 2.005m, -2.005m, 2.00499999995m, 2.0049m, 0.001m }.Select(svc.Arrendonda2casas));
        // Arredonda takes the digit count: 1.2345 to three places is a tie and goes up to 1.235,
        // where banker's rounding would give 1.234.
        Assert.Equal(1.235m, svc.Arredonda(1.23450m, 3));
    }
}
