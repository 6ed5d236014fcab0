using System;

namespace Amortizacoes
{
    /// <summary>
    /// One row of the schedule. Tipo holds the literal texts the service compares against
    /// ("Aquisição", "Alteração", "Abate"), so changing those strings changes which branches run.
    /// TipoVisivel and CodTipoVisivel are blanked on rows that only continue a run.
    /// </summary>
    public class Amortizacao
    {
        /// <summary>
        /// Data da linha de amortização
        /// </summary>
        public DateTime Data { get; set; }

        /// <summary>
        /// Valor Bruto aquirido ou resultado da alteração
        /// </summary>
        public decimal ValorBruto { get; set; }

        /// <summary>
        /// Vida útil do activo se não existir foi aquirido ou o valor alterado
        /// </summary>
        public int VidaUtil { get; set; }

        /// <summary>
        /// Taxa
        /// </summary>
        public decimal Taxa { get; set; }


        /// <summary>
        /// Valor liquido Após aquisição
        /// </summary>
        public decimal ValorLiquido { get; set; }

		/// <summary>
		/// Tipo
		/// </summary>
		public string Tipo { get; set; }

		/// <summary>
		/// Código
		/// </summary>
		public string CodTipo { get; set; }

		/// <summary>
		/// Valor da Amortização
		/// </summary>
		public decimal ValorAmortizacao { get; set; }

		/// <summary>
		/// Valor de Amortização Acumulada
		/// </summary>
		public decimal ValorAmortizacaoAcumulada { get; set; }


        /// <summary>
        /// Código da ficha de amortização dessa linha
        /// </summary>
        public string CodTipoVisivel { get; set; }


        /// <summary>
        /// Tipo a ser mostrado no ponteiro
        /// </summary>
        public string TipoVisivel { get; set; }

        /// <summary>
        /// Variação ocorrida no valor do activo fixo
        /// </summary>
        public decimal ValorVariacao { get; set; }


		/// <summary>
		/// Construtor para criar com default
		/// </summary>
		public Amortizacao()
		{
			// Strings start empty rather than null. The service copies these fields between rows
			// and blanks hidden ones with the same empty value.
			this.Tipo = "";
			this.CodTipo = "";
			this.CodTipoVisivel = "";
			this.TipoVisivel = "";
		}

		/// <summary>
		/// Construtor para criar com default
		/// </summary>
		public Amortizacao(DateTime Data, 
		                   decimal ValorBruto, 
		                   int VidaUtil, 
		                   decimal Taxa, 
		                   decimal ValorLiquido, 
		                   string Tipo, 
		                   string CodTipo, 
		                   decimal ValorAmortizacao,
		                   decimal ValorAmortizacaoAcumulada,
		                   string CodTipoVisivel,
		                   string TipoVisivel,
		                   decimal ValorVariacao)
		{
			// ValorAmortizacao comes before ValorAmortizacaoAcumulada, and callers pass them by
			// position, so swapping two decimal parameters would compile and silently swap the
			// values.
			this.Data = Data;
			this.ValorBruto = ValorBruto;
			this.VidaUtil = VidaUtil;
			this.Taxa = Taxa;
			this.ValorLiquido = ValorLiquido;
			this.Tipo = Tipo;
			this.CodTipo = CodTipo;
			this.ValorAmortizacao = ValorAmortizacao;
			this.ValorAmortizacaoAcumulada = ValorAmortizacaoAcumulada;
			this.CodTipoVisivel = CodTipoVisivel;
			this.TipoVisivel = TipoVisivel;
			this.ValorVariacao = ValorVariacao;
		}
    }
}
