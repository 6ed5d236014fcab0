/*
 * Builds a month-by-month depreciation schedule of Amortizacao rows for one Inventario.
 * ProcessaAmortizacao is the entry point: it makes an acquisition start row, and
 * ProcessaAmortizacaoLinha expands it into rows up to the end of life, the cutoff date or the
 * disposal date. Each alteration is then applied in date order through
 * ProcessaAmortizacaoAlteracao, which drops rows after its date and regenerates the schedule from
 * a new start row. A closing row for total amortization and a disposal row can be added last. The
 * Inventario is changed along the way: its LstAlteracao is filtered and sorted, and its
 * ValorLiquido is overwritten and then read back as the base for net values.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Amortizacoes.Services
{
    /// <summary>
    /// Classe que calcula a amortização
    /// </summary>
    public class AmortizacaoService
    {
        /// <summary>
        /// Only GetDataFinal reads this flag: when true, a date moved back one month is snapped to
        /// that month's last day. It starts true and the constructor sets it true again.
        /// </summary>
        private bool CorrigirBugData = true;

        /// <summary>
        /// Construtor Classe CalculoAmortizacao.
        /// </summary>
        public AmortizacaoService()
        {
            this.CorrigirBugData = true;
        }


        #region Funcao Acessorias

        /// <summary>
        /// Obtém a próxima data correspondente ao fim do mês seguinte
        /// </summary>
        private DateTime GetProximaData(DateTime Data)
        {

            // Aumentar um mês sempre respeitando o final do mês
            int LastDay = DateTime.DaysInMonth(Data.Year, Data.Month);

            // Se está Away, passa a ser o ultimo dia do mês
            if (Data.Day < LastDay)
            {
                // A mid-month date moves to the end of its own month, not the next one: 10 Mar
                // gives 31 Mar. Only a date already on a month end advances to the following
                // month.
                return new DateTime(Data.Year, Data.Month, LastDay);
            }

            // AddMonths clamps to the shorter month, so 31 Jan becomes 28 or 29 Feb, which is
            // already the last day and is returned as is.
            DateTime Proxima = Data.AddMonths(1);

            LastDay = DateTime.DaysInMonth(Proxima.Year, Proxima.Month);

            // Se não é o ultimo dia do mês corrente.
            if (Proxima.Day < LastDay)
            {
                // This happens when the next month is longer: 30 Apr becomes 30 May and is moved
                // to 31 May, so every generated row stays on a month end.
                return new DateTime(Proxima.Year, Proxima.Month, LastDay);
            }

            return Proxima;
        }


        /// <summary>
        /// Calcula a data em que se fica a vida na amortização
        /// </summary>
        private DateTime GetDataFinal(Inventario Inv, DateTime Data, int NumAnos, DateTime DataFinalAmortizacao, ref DateTime UltimaData)
        {

            // The cutoff is clamped so it never falls before the start of the row series.
            if (DataFinalAmortizacao < Data)
            {
                DataFinalAmortizacao = Data;
            }

            // This is the end of life without any cutoff. UltimaData keeps this value through the
            // ref parameter, so ProcessaAmortizacaoLinha can tell a natural end of life from a
            // stop at DataFinalAmortizacao.
            DateTime DataFinal = Data.AddYears(NumAnos);


            UltimaData = DataFinal;

            // A disposal overrides everything else: both outputs become the disposal date, with no
            // cutoff or month-end adjustment, so the series stops exactly there.
            if (Inv.Abate != null && !string.IsNullOrEmpty(Inv.Abate.CodTipoAbate))
            {
                UltimaData = Inv.Abate.Data;
                return Inv.Abate.Data;
            }

            // The cutoff applies only to the returned date and not to UltimaData. When the cutoff
            // is earlier, the two dates differ, and the caller stops without closing out the
            // remaining value.
            if (DataFinal > DataFinalAmortizacao)
            {
                DataFinal = DataFinalAmortizacao;
            }


            // Obtém o dia correspondente ao fim da vida
            // Ex: 7 anos depois de 10 de Janeiro = 10 de Janeiro - 1 dia = 9 de Janeiro do ano
            int LastDay = DateTime.DaysInMonth(UltimaData.Year, UltimaData.Month);

            // Se não é o ultimo dia do mês corrente.
            if (UltimaData.Day < LastDay)
            {
                // passar a 10 Janeiro para 9 de Dezembro do ano anterior.
                DateTime LastPossibleData = new DateTime(UltimaData.Year, UltimaData.Month, LastDay).AddMonths(-1);

                // For example, starting 10 Apr 2010 with 1 year gives 10 Apr 2011, month end 30
                // Apr, and one month back 30 Mar; this step moves it to 31 Mar 2011. When the
                // earlier month is shorter, AddMonths already lands on its last day.
                if (CorrigirBugData)
                {
                    LastPossibleData = new DateTime(LastPossibleData.Year, LastPossibleData.Month, DateTime.DaysInMonth(LastPossibleData.Year, LastPossibleData.Month));
                }

                // The date never goes before the start date, so a life of 0 years starting
                // mid-month gives the start date itself.
                if (LastPossibleData < Data)
                {
                    LastPossibleData = Data;
                }
                UltimaData = LastPossibleData;
            }


            // The same adjustment is applied to the capped date, which is the one returned. A date
            // already on a month end, including a cutoff given as a month end, is returned
            // unchanged.
            LastDay = DateTime.DaysInMonth(DataFinal.Year, DataFinal.Month);

            // Se não é o ultimo dia do mês corrente.
            if (DataFinal.Day < LastDay)
            {
                // passar a 10 Janeiro para 9 de Dezembro do ano anterior.
                DateTime LastPossibleData = new DateTime(DataFinal.Year, DataFinal.Month, LastDay).AddMonths(-1);

                if (CorrigirBugData)
                {
                    LastPossibleData = new DateTime(LastPossibleData.Year,
                        LastPossibleData.Month,
                        DateTime.DaysInMonth(LastPossibleData.Year, LastPossibleData.Month));
                }
                if (LastPossibleData < Data)
                {
                    LastPossibleData = Data;
                }
                return LastPossibleData;
            }

            return DataFinal;
        }


        /// <summary>
        /// Obtém o número de meses entre duas datas
        /// </summary>
        private int GetDifMesesData(DateTime DataInicial, DateTime DataFinal)
        {
            // This counts calendar months and ignores the days: 31 Jan to 1 Mar of the same year
            // gives 2, and 1 Jan to 31 Jan gives 0.
            return (DataFinal.Year - DataInicial.Year) * 12 + DataFinal.Month - DataInicial.Month;
        }


        /// <summary>
        /// Obtém o número de meses entre duas datas de uma forma relativa
        /// </summary>
        private int GetDifMesesDataRelativo(DateTime DataInicial, DateTime DataFinal)
        {

            // Se os dias são "mais" que o dia probíbido
            int LastDay = DateTime.DaysInMonth(DataInicial.Year, DataInicial.Month);

            // A mid-month start compared with itself counts no month, so the first row of a
            // mid-month start carries no accumulated charge.
            if (DataInicial == DataFinal && DataInicial.Day < LastDay)
            {
                return 0;
            }

            int DifMeses = GetDifMesesData(DataInicial, DataFinal);

            // A day can never exceed its month's length, so one month is always added and the
            // starting month counts in full. 10 Jan to 31 Mar gives 2 + 1 = 3, and 31 Jan to 31
            // Jan gives 1.
            if (LastDay >= DataInicial.Day)
            {
                DifMeses++;
            }

            return DifMeses;
        }


        /// <summary>
        /// Calcula a amortização acumulada
        /// </summary>
        private decimal CalculaAmortizacaoAcumulada(decimal ValorAmortizacao, DateTime DataInicial, DateTime DataFinal)
        {
            // With a monthly charge of 20 from 10 Jan to 31 Mar, this gives 3 × 20 = 60.00.
            int DifMeses = GetDifMesesDataRelativo(DataInicial, DataFinal);

            return Arrendonda2casas(ValorAmortizacao * (decimal)DifMeses);
        }


        /// <summary>
        /// Calcula a amortização acumulada no caso de ter ocorrido uma alteração
        /// </summary>
        private decimal CalculaAmortizacaoAcumuladaV2(decimal ValorAmortizacao, DateTime DataInicial, DateTime DataFinal)
        {
            // This uses the plain month difference, so the starting month is not charged: from 31
            // Mar to 30 Apr it counts 1, and the row at 31 Mar itself counts 0.
            int DifMeses = GetDifMesesData(DataInicial, DataFinal);

            return Arrendonda2casas(ValorAmortizacao * (decimal)DifMeses);
        }


        /// <summary>
        /// Calcula a vida do activo numa data
        /// </summary>
        private int CalculaVidaNaData(int VidaUtil, DateTime DataInicial, DateTime DataFinal)
        {
            // Calcular a anos que passaram em anos.
            int DifAnos = (int)Math.Floor(GetDifMesesData(DataInicial, DataFinal) / (decimal)12);

            // Whole years elapsed are subtracted from the life in years: 10 years with 30 months
            // elapsed gives 10 - 2 = 8. The result can go below 0 after the end of life.
            return VidaUtil - DifAnos;
        }


        /// <summary>
        /// Processa uma alteração inserindo uma linha no mapa de amortizações
        /// </summary>
        /// <param name="LstAmortizacaoExistente">Lista de amortizações existente a corrigir</param>
        /// <param name="Alt">Alteração</param>
        private List<Amortizacao> ProcessaAmortizacaoAlteracao(Inventario Inv,
                                                                List<Amortizacao> LstAmortizacaoExistente,
                                                                Alteracao Alt,
                                                                DateTime DataFinalAmortizacao,
                                                                bool TemAbate)
        {

            List<Amortizacao> LstAmortizacaoNova = new List<Amortizacao>();

            decimal CemPorCento = (decimal)100;

            Amortizacao AmortInicial = null;

            // Remover todas as amortizações que ocorrem depois dessa alteração
            LstAmortizacaoExistente.RemoveAll(x => x.Data > Alt.Data);

            // The value is rounded on the Alteracao object itself, so the caller's object changes.
            // The list passed in was already trimmed in place, so the caller's list also loses the
            // rows after the alteration date.
            Alt.Valor = Arrendonda2casas(Alt.Valor);

            // When no earlier row is left after the trim, the alteration restarts from the
            // inventory's own date, gross, rate and life, and ValorLiquido stays 0.
            if (LstAmortizacaoExistente.Count == 0)
            {
                // Ocorreu uma alteração sem aquisição
                //  Alteram-se os valores da amortização
                AmortInicial = new Amortizacao();

                AmortInicial.Data = Inv.Data;
                AmortInicial.ValorBruto = Arrendonda2casas(Inv.ValorBruto);
                AmortInicial.Taxa = Inv.Taxa;
                AmortInicial.VidaUtil = Inv.VidaUtil;
                AmortInicial.Tipo = "Alteração";
                AmortInicial.CodTipo = Alt.CodTipoAlt;
                AmortInicial.TipoVisivel = AmortInicial.Tipo;
                AmortInicial.ValorVariacao = Arrendonda2casas(Alt.Valor);

            }
            else
            {
                // Ir buscar o último
                Amortizacao UltimaAmorizacao = LstAmortizacaoExistente.LastOrDefault();

                // The retained last row is rounded in place before its values seed the new start
                // row.
                UltimaAmorizacao.ValorLiquido = Arrendonda2casas(UltimaAmorizacao.ValorLiquido);
                UltimaAmorizacao.ValorBruto = Arrendonda2casas(UltimaAmorizacao.ValorBruto);
                UltimaAmorizacao.ValorAmortizacaoAcumulada = Arrendonda2casas(UltimaAmorizacao.ValorAmortizacaoAcumulada);


                AmortInicial = new Amortizacao();

                AmortInicial.Data = Alt.Data;


                // A decrease takes the value and the life off the last row; otherwise both are
                // added. For example, net 600 with an increase of 400, and life 2 plus 3, gives
                // gross 1000 and life 5.
                if (Alt.Diminuicao)
                {
                    AmortInicial.ValorBruto = Arrendonda2casas(UltimaAmorizacao.ValorLiquido - Alt.Valor);
                    AmortInicial.VidaUtil = UltimaAmorizacao.VidaUtil - Alt.VidaUtil;
                }
                else
                {
                    AmortInicial.ValorBruto = Arrendonda2casas(UltimaAmorizacao.ValorLiquido + Alt.Valor);
                    AmortInicial.VidaUtil = UltimaAmorizacao.VidaUtil + Alt.VidaUtil;
                }

                // If the asset was already fully written down (net 0, or accumulated equal to
                // gross), the old remaining life is dropped and only the alteration's own life
                // counts.
                if (Math.Abs(Arrendonda2casas(UltimaAmorizacao.ValorLiquido)) == 0 ||
                    Arrendonda2casas(UltimaAmorizacao.ValorBruto) == Arrendonda2casas(UltimaAmorizacao.ValorAmortizacaoAcumulada))
                {
                    AmortInicial.VidaUtil = Alt.VidaUtil;

                }

                AmortInicial.Taxa = 0;

                // The rate is an annual percentage derived from the life in years: life 5 gives
                // 100 / 5 = 20. A life of 0 leaves the rate at 0 and skips the division.
                if (AmortInicial.VidaUtil != 0)
                {
                    AmortInicial.Taxa = CemPorCento / (decimal)AmortInicial.VidaUtil;
                }

                AmortInicial.Tipo = "Alteração";
                AmortInicial.CodTipo = Alt.CodTipoAlt;
                AmortInicial.TipoVisivel = AmortInicial.Tipo;
                AmortInicial.ValorVariacao = Arrendonda2casas(Alt.Valor);
                AmortInicial.ValorLiquido = AmortInicial.ValorBruto;
            }

            // ProcessaAmortizacaoLinha reads Inv.ValorLiquido as the base for net values, so it
            // must be set to the new gross before that call.
            Inv.ValorLiquido = Arrendonda2casas(AmortInicial.ValorBruto);

            // Passing processaAlt as true lets the row generator leave out the starting month when
            // the alteration date falls on a month end.
            List<Amortizacao> LstAmorTemp = this.ProcessaAmortizacaoLinha(Inv,
                                            AmortInicial,
                                            DataFinalAmortizacao,
                                            TemAbate,
                                            true);


            // Rows kept from before the alteration come first, followed by the regenerated rows,
            // so the result stays in date order.
            LstAmortizacaoNova.AddRange(LstAmortizacaoExistente);
            LstAmortizacaoNova.AddRange(LstAmorTemp);
            return LstAmortizacaoNova;

        }


        /// <summary>
        /// Processa uma amortização, a partidda do ultimo ponteiro existente
        /// </summary>
        private List<Amortizacao> ProcessaAmortizacaoLinha(Inventario Inv,
                                                            Amortizacao AmortInicial,
                                                            DateTime DataFinalAmortizacao,
                                                            bool TemAbate,
                                                            bool processaAlt)
        {
            // Anos de vida a dedução
            int AnosVida = AmortInicial.VidaUtil;
            // Taxa de amortização
            decimal Taxa = AmortInicial.Taxa;


            // Calcular o dia final sempre valido
            DateTime UltimaData = new DateTime();
            // The loop stops at DataFinalValida. UltimaData, the end of life before any cutoff,
            // marks the row where the remaining value is closed out.
            DateTime DataFinalValida = GetDataFinal(Inv, AmortInicial.Data, AnosVida, DataFinalAmortizacao, ref UltimaData);


            //Data a ser a linha seguinte.
            DateTime DataLinhaSeguinte = AmortInicial.Data;
            int DifMeses = GetDifMesesData(DataLinhaSeguinte, DataFinalValida);

            int NumeroLinhas = 0;

            bool Processa = true;

            List<Amortizacao> LstAmortNovas = new List<Amortizacao>();

            AmortInicial.ValorBruto = Arrendonda2casas(AmortInicial.ValorBruto);
            Inv.ValorLiquido = Arrendonda2casas(Inv.ValorLiquido);
            AmortInicial.ValorVariacao = Arrendonda2casas(AmortInicial.ValorVariacao);

            decimal ValorLiqFixo = Inv.ValorLiquido;
            decimal ValorBrutoUltimo = AmortInicial.ValorBruto;

            decimal CemPorCento = (decimal)100;

            // Net values are computed from the inventory's net when it is non-zero, otherwise from
            // the start row's gross. For alterations both values match, because the caller sets
            // the inventory's net to the new gross.
            if (ValorLiqFixo != (decimal)0)
            {
                ValorBrutoUltimo = ValorLiqFixo;
            }

            // Each pass builds one row. The loop ends when the end date is reached, when net
            // reaches 0, or when a disposal row has been added.
            do
            {

                Amortizacao AmortTemp = new Amortizacao();
                Amortizacao UltimaAmort = null;

                AmortTemp.Tipo = AmortInicial.Tipo;
                AmortTemp.CodTipo = AmortInicial.CodTipo;
                AmortTemp.CodTipoVisivel = AmortTemp.CodTipo;
                AmortTemp.TipoVisivel = AmortTemp.Tipo;
                AmortTemp.ValorVariacao = AmortInicial.ValorVariacao;

                DateTime DataAmortInicial = AmortInicial.Data;

                // The first row uses the start date itself. Each later row takes the next month
                // end after the previous row, and that previous row's stored values are rounded
                // here.
                if (LstAmortNovas.Count == 0)
                {
                    AmortTemp.Data = AmortInicial.Data;
                    DataAmortInicial = AmortInicial.Data;
                }
                else
                {
                    UltimaAmort = LstAmortNovas.LastOrDefault();
                    AmortTemp.Data = GetProximaData(UltimaAmort.Data);
                    DataAmortInicial = UltimaAmort.Data;

                    UltimaAmort.ValorLiquido = Arrendonda2casas(UltimaAmort.ValorLiquido);
                    UltimaAmort.ValorAmortizacaoAcumulada = Arrendonda2casas(UltimaAmort.ValorAmortizacaoAcumulada);
                }

                // Se a data da nova linha for depois da data de abate, forçar
                if (TemAbate)
                {
                    // Rows never go past the disposal date. Since GetDataFinal returns that date
                    // when there is a disposal, reaching it ends the loop.
                    if (AmortTemp.Data > Inv.Abate.Data)
                    {
                        AmortTemp.Data = Inv.Abate.Data;
                    }
                }

                AmortTemp.VidaUtil = CalculaVidaNaData(AmortInicial.VidaUtil, AmortInicial.Data, AmortTemp.Data);

                AmortTemp.Taxa = AmortInicial.Taxa;
                AmortTemp.ValorBruto = AmortInicial.ValorBruto;
                // The monthly charge is gross × annual rate / 12 / 100: gross 1200 at rate 20
                // gives 20.00 per month.
                AmortTemp.ValorAmortizacao = Arrendonda2casas(AmortTemp.ValorBruto * (AmortInicial.Taxa / 12 / CemPorCento));



                // Only alterations that start on a month end use the plain month count; every
                // other start includes the starting month.
                if (processaAlt)
                {
                    if (AmortInicial.Data.Day == DateTime.DaysInMonth(AmortInicial.Data.Year, AmortInicial.Data.Month))
                    {
                        AmortTemp.ValorAmortizacaoAcumulada = Arrendonda2casas(CalculaAmortizacaoAcumuladaV2(AmortTemp.ValorAmortizacao, AmortInicial.Data, AmortTemp.Data));
                    }
                    else
                    {
                        AmortTemp.ValorAmortizacaoAcumulada = Arrendonda2casas(CalculaAmortizacaoAcumulada(AmortTemp.ValorAmortizacao, AmortInicial.Data, AmortTemp.Data));
                    }

                }
                else
                {
                    AmortTemp.ValorAmortizacaoAcumulada = Arrendonda2casas(CalculaAmortizacaoAcumulada(AmortTemp.ValorAmortizacao, AmortInicial.Data, AmortTemp.Data));
                }

                // Net is always the fixed base minus the accumulated charge, so rounding
                // differences do not carry from row to row.
                AmortTemp.ValorLiquido = Arrendonda2casas(ValorBrutoUltimo - AmortTemp.ValorAmortizacaoAcumulada);


                //Se os valores de amortização são identicos, passar para zero
                if (AmortTemp.ValorLiquido == AmortTemp.ValorBruto)
                {
                    // Equal net and gross means nothing has accumulated yet, as on the first row
                    // of a mid-month start, so that row shows no monthly charge.
                    AmortTemp.ValorAmortizacao = 0;
                }

                // Se é igual à data final
                if (AmortTemp.Data >= DataFinalValida || AmortTemp.Data == UltimaData)
                {
                    // A date past the end is pulled back to the end date, and the loop is told to
                    // stop.
                    AmortTemp.Data = DataFinalValida;
                    Processa = false;

                    if (TemAbate)
                    {
                        // With a disposal, the end row is replaced by a disposal row that takes
                        // its values from the previous row, or zeros on the first pass.
                        AmortTemp = CreateLinhaAbate(AmortTemp, UltimaAmort, Inv.Abate.Data, Inv.Abate.CodTipoAbate);
                        LstAmortNovas.Add(AmortTemp);

                        break;
                    }
                    else if (AmortTemp.Data == UltimaData)
                    {
                        // At the natural end of life, the remaining value is added to this row's
                        // charge so that accumulated equals the base and net becomes 0. For
                        // example, a base of 1000 with 990 accumulated adds 10.
                        if (AmortTemp.Taxa > 0)
                        {
                            decimal Dif = Arrendonda2casas(Arrendonda2casas(ValorBrutoUltimo - AmortTemp.ValorAmortizacaoAcumulada));
                            AmortTemp.ValorAmortizacao = AmortTemp.ValorAmortizacao + Dif;
                            AmortTemp.ValorAmortizacaoAcumulada = ValorBrutoUltimo;
                            AmortTemp.ValorLiquido = Arrendonda2casas(ValorBrutoUltimo - AmortTemp.ValorAmortizacaoAcumulada);
                        }

                        // Closing rows hide their type and code unless they come from an
                        // alteration. When the end was caused by the cutoff instead, execution
                        // falls through to the general handling below with Processa already false.
                        if (AmortTemp.Tipo != "Alteração")
                        {
                            AmortTemp.TipoVisivel = "";
                            AmortTemp.CodTipoVisivel = "";
                        }

                        LstAmortNovas.Add(AmortTemp);

                        break;
                    }

                }

                {
                    // Se não é a primeira assumir que é sempre a alteração
                    if (LstAmortNovas.Count > 0)
                    {
                        // Only the first row of a series shows its type and code; later rows are
                        // blanked, except disposal rows.
                        if (AmortTemp.Tipo != "Abate")
                        {
                            AmortTemp.TipoVisivel = "";
                            AmortTemp.CodTipoVisivel = "";
                        }
                    }

                    // A remainder of zero or less means the charge reached or passed the base. The
                    // overshoot is taken off this row's charge, accumulated is pinned to the base,
                    // net is set to 0, and generation stops.
                    decimal Dif = Arrendonda2casas(Arrendonda2casas(ValorBrutoUltimo - AmortTemp.ValorAmortizacaoAcumulada));
                    if (Dif <= 0)
                    {

                        AmortTemp.ValorAmortizacao = AmortTemp.ValorAmortizacao + Dif;
                        AmortTemp.ValorAmortizacaoAcumulada = ValorBrutoUltimo;
                        AmortTemp.ValorLiquido = Arrendonda2casas(ValorBrutoUltimo - AmortTemp.ValorAmortizacaoAcumulada);
                        LstAmortNovas.Add(AmortTemp);

                        Processa = false;
                    }
                    else
                    {
                        AmortTemp.ValorLiquido = Math.Abs(AmortTemp.ValorLiquido);
                        LstAmortNovas.Add(AmortTemp);
                    }
                }




                // Se o valor liquido é igual a zero terminar
                if (Arrendonda2casas(AmortTemp.ValorLiquido) <= 0)
                {
                    // Generation stops on a zero net even if the end date has not been reached.
                    Processa = false;
                }

                NumeroLinhas++;

                // Ajuste a 13/01/2012
                if (AmortTemp.VidaUtil < 0)
                {
                    // A row past its life with no charge shows a life of 0 instead of a negative
                    // number; a negative life with a charge is left as it is.
                    if (AmortTemp.ValorAmortizacao == 0)
                    {
                        AmortTemp.VidaUtil = 0;
                    }
                }


                // When generation stops before reaching the disposal date, for example because net
                // reached 0, a disposal row is still appended. It is built from this last row for
                // both arguments, so it inherits that row's net, accumulated and gross.
                if (!Processa && TemAbate)
                {
                    UltimaAmort = AmortTemp;
                    if (UltimaAmort != null)
                    {
                        if (UltimaAmort.Tipo != "Abate")
                        {
                            LstAmortNovas.Add(CreateLinhaAbate(AmortTemp, UltimaAmort, Inv.Abate.Data, Inv.Abate.CodTipoAbate));
                        }
                    }
                }

            } while (Processa);


            // A series made only of a disposal row built on the first pass has net 0 from
            // CreateLinhaAbate. Its net is reset to its gross so the disposed value still shows.
            if (LstAmortNovas.Count == 1)
            {
                Amortizacao PonteiroTemp = LstAmortNovas.First();

                if (PonteiroTemp.Tipo == "Abate" && PonteiroTemp.ValorLiquido == 0)
                {
                    PonteiroTemp.ValorLiquido = PonteiroTemp.ValorBruto;
                }

            }


            return LstAmortNovas;

        }


        /// <summary>
        /// Cria uma linha de abate por completo
        /// </summary>
        public Amortizacao CreateLinhaAbate(Amortizacao AmortAtual, Amortizacao UltimaAmort, DateTime DataAbate, string CodTipoAbate)
        {
            // Every field of the current row is copied first, and the disposal-specific values are
            // applied below.
            Amortizacao Abate = new Amortizacao();

            // Passar os campos necessários por defeito
            Abate.CodTipo = AmortAtual.CodTipo;
            Abate.CodTipoVisivel = AmortAtual.CodTipoVisivel;
            Abate.Data = AmortAtual.Data;
            Abate.Taxa = AmortAtual.Taxa;
            Abate.Tipo = AmortAtual.Tipo;
            Abate.TipoVisivel = AmortAtual.TipoVisivel;
            Abate.ValorAmortizacao = AmortAtual.ValorAmortizacao;
            Abate.ValorAmortizacaoAcumulada = AmortAtual.ValorAmortizacaoAcumulada;
            Abate.ValorBruto = AmortAtual.ValorBruto;
            Abate.ValorLiquido = AmortAtual.ValorLiquido;
            Abate.ValorVariacao = AmortAtual.ValorVariacao;
            Abate.VidaUtil = AmortAtual.VidaUtil;


            // Without a previous row there is no accumulated value to carry, so charge and net are
            // zero. Otherwise net, accumulated, life and gross come from the previous row.
            if (UltimaAmort == null)
            {
                Abate.ValorAmortizacao = 0;
                Abate.ValorLiquido = 0;
            }
            else
            {
                Abate.ValorLiquido = UltimaAmort.ValorLiquido;
                Abate.ValorAmortizacaoAcumulada = UltimaAmort.ValorAmortizacaoAcumulada;
                Abate.VidaUtil = UltimaAmort.VidaUtil;

                Abate.ValorBruto = UltimaAmort.ValorBruto;

            }
            // Type, code, rate, monthly charge and life are always forced here, and the date
            // becomes the disposal date. Only gross, net, accumulated and variation depend on the
            // input rows.
            Abate.Tipo = "Abate";
            Abate.CodTipo = CodTipoAbate;
            Abate.CodTipoVisivel = Abate.CodTipo;
            Abate.TipoVisivel = Abate.Tipo;
            Abate.VidaUtil = 0;
            Abate.Taxa = 0;
            Abate.ValorAmortizacao = 0;
            Abate.Data = DataAbate;
            return Abate;
        }

        #endregion





        /// <summary>
        /// Cria o inventario de um determinado bem ou verba. se ocorreram alteraçoes
        /// </summary>
        /// <param name="Inv">com as alterações</param>
        public List<Amortizacao> ProcessaAmortizacao(Inventario Inv, DateTime DataFinalAmortizacao)
        {
            // Criar a primeira entrada de amortizações
            Amortizacao AmortInicial = new Amortizacao();
            // The acquisition start row takes the inventory's date, rounded gross, rate, life and
            // code; its net is left for the row generator to fill.
            AmortInicial.Data = Inv.Data;
            AmortInicial.ValorBruto = Arrendonda2casas(Inv.ValorBruto);
            AmortInicial.Taxa = Inv.Taxa;
            AmortInicial.VidaUtil = Inv.VidaUtil;
            AmortInicial.Tipo = "Aquisição";
            AmortInicial.CodTipo = Inv.CodigoTipoAq;
            AmortInicial.CodTipoVisivel = AmortInicial.CodTipo;



            // Verificar se a ultima data é depois da data menor do que o dia de inicio desse ano de vida
            DateTime DataUltima = DataFinalAmortizacao;

            // The cutoff is never allowed to fall before the acquisition date.
            if (DataUltima < AmortInicial.Data)
            {
                DataUltima = AmortInicial.Data;
            }


            List<Amortizacao> LstAmortNovas = new List<Amortizacao>();


            bool TemAbate = false;

            // A disposal counts only when it has a code.
            if (Inv.Abate != null && !string.IsNullOrEmpty(Inv.Abate.CodTipoAbate))
            {
                TemAbate = true;
            }

            // A rate of 0 without a disposal gives a single acquisition row whose net equals its
            // gross, and nothing is depreciated.
            if (AmortInicial.Taxa == 0 && !TemAbate)
            {
                AmortInicial.TipoVisivel = "Aquisição";
                AmortInicial.ValorLiquido = AmortInicial.ValorBruto;

                LstAmortNovas.Add(AmortInicial);
            }
            else
            {
                // Acquisition rows use processaAlt false. Their net values are based on
                // Inv.ValorLiquido as the caller left it when non-zero, otherwise on the rounded
                // gross.
                LstAmortNovas = ProcessaAmortizacaoLinha(Inv,
                                                        AmortInicial,
                                                        DataUltima,
                                                        TemAbate,
                                                        false);

            }


            // A total-amortization date turns on the closing step at the end.
            bool ProcessamentoParcial = (Inv.DataAmortizTotal != null);


            // Tirar todos os estagios depois do abate
            if (TemAbate)
            {
                // Alterations on or after the disposal date are removed from the inventory's own
                // list.
                Inv.LstAlteracao.RemoveAll(x => x.Data >= Inv.Abate.Data);
            }

            if (ProcessamentoParcial)
            {
                // Alterations on or after the total-amortization date are removed the same way.
                Inv.LstAlteracao.RemoveAll(x => x.Data >= Inv.DataAmortizTotal);
            }

            // This keeps alterations from the acquisition year onward by comparing years only, so
            // an alteration earlier in the same year as Inv.Data stays.
            Inv.LstAlteracao = Inv.LstAlteracao.FindAll(x => x.Data.Year >= Inv.Data.Year);


            // Ordenar as Alterações por data
            if (Inv.LstAlteracao.Count > 0)
            {
                // Sorting matters because each alteration discards the rows after its own date; in
                // date order, each one rebuilds from the state left by the earlier ones.
                Inv.LstAlteracao = Inv.LstAlteracao.OrderBy(x => x.Data).ToList<Alteracao>();
            }


            foreach (Alteracao Alt in Inv.LstAlteracao)
            {
                // Each pass replaces the list with the trimmed rows plus the rows regenerated from
                // this alteration.
                LstAmortNovas = ProcessaAmortizacaoAlteracao(Inv,
                                                 LstAmortNovas,
                                                 Alt,
                                                 DataUltima,
                                                 TemAbate);
            }


            // The closing step runs only when the total-amortization date is not before the
            // inventory date.
            if (ProcessamentoParcial && Inv.DataAmortizTotal >= Inv.Data)
            {
                // Verificar se se tem as linhas de abate.
                Amortizacao AmortTemp = null;
                if (TemAbate)
                {
                    // With a disposal, the current last row is set aside before trimming so a new
                    // disposal row can follow the closing row.
                    AmortTemp = LstAmortNovas.LastOrDefault();
                }


                // obter os estagios existentes depois dessa data
                LstAmortNovas.RemoveAll(x => x.Data > Inv.DataAmortizTotal);

                // Guardar a última amortização
                Amortizacao UltimaLinha = LstAmortNovas.LastOrDefault();

                // If no row remains after trimming, the closing row uses net 0 and the inventory's
                // unrounded gross.
                decimal Valor = 0;
                decimal Bruto = Inv.ValorBruto;

                if (UltimaLinha != null)
                {
                    Valor = UltimaLinha.ValorLiquido;
                    Bruto = UltimaLinha.ValorBruto;
                }

                // Closing row: rate 100, life 0, net 0, a charge equal to the remaining net, and
                // accumulated set to the row's gross. A last row with net 250 gives a charge of
                // 250.
                Amortizacao ParcialTotal = new Amortizacao(Inv.DataAmortizTotal.Value,
                                                               Bruto,
                                                               0,
                                                               100,
                                                               0,
                                                               "",
                                                               "",
                                                               Valor,
                                                               Bruto,
                                                               "",
                                                               "Amort. valor total",
                                                               0);

                LstAmortNovas.Add(ParcialTotal);


                if (AmortTemp != null)
                {
                    // The new disposal row takes its gross, net and accumulated from the closing
                    // row, so it shows net 0 and accumulated equal to gross.
                    LstAmortNovas.Add(CreateLinhaAbate(AmortTemp, ParcialTotal, Inv.Abate.Data, Inv.Abate.CodTipoAbate));
                }
            }
            return LstAmortNovas;
        }


        /// <summary>
        /// Arredonda um determinado valor. Este correcao existe porque o .NET arredondo mal
        /// 0.001 ---> 0
        /// -0.001 ---> 0
        /// </summary>
        public decimal Arredonda(decimal Valor, int NumeroCasas)
        {
            // A tiny amount is pushed away from zero before rounding half away from zero: 2.345
            // becomes 2.3450000001 and rounds to 2.35, and -2.345 rounds to -2.35. Values within
            // 0.0000000001 below a midpoint also round outward.
            if (Valor < 0)
            {
                return Math.Round(Valor - 0.0000000001m, NumeroCasas, MidpointRounding.AwayFromZero);
            }
            else
            {
                return Math.Round(Valor + 0.0000000001m, NumeroCasas, MidpointRounding.AwayFromZero);
            }
        }

        /// <summary>
        /// Arredonda 2 casas, sendo o mais habitual
        /// </summary>
        public decimal Arrendonda2casas(decimal Valor)
        {
            // Every amount in the schedule is rounded to two decimals through this method.
            return Arredonda(Valor, 2);
        }



    }
}
