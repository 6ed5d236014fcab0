using System;
using System.Collections.Generic;

namespace Amortizacoes
{
	/// <summary>
	/// Classe que guarda o valor inicial do bem, 
	/// </summary>
	public class Inventario
	{
		/// <summary>
		/// Data do inventário
		/// </summary>
		public DateTime Data { get; set; }
		/// <summary>
		/// Data de aquisição
		/// </summary>
		public DateTime DataAquisicao { get; set; }
		/// <summary>
		/// Valor corresponde à data da Data do Estágio Contabilizado
		/// </summary>
		public decimal ValorBruto { get; set; }
		/// <summary>
		/// Vida útil do bem até Data do Estágio Contabilizado
		/// </summary>
		public int VidaUtil { get; set; }
		/// <summary>
		///  Taxa de amortização do bem antes da Data do Estágio Contabilizado
		/// </summary>
		public decimal Taxa { get; set; }

		/// <summary>
		/// Lista de alterações guardadas
		/// </summary>
		public List<Alteracao> LstAlteracao { get; set; }

		/// <summary>
		/// Informação referente ao Abate
		/// </summary>
		public Abate Abate { get; set; }

		/// <summary>
		/// Código da ficha de amortização do bem
		/// </summary>
		public string CodigoTipoAq { get; set; }


		/// <summary>
		/// Valor líquido
		/// </summary>
		public decimal ValorLiquido { get; set; }

		/// <summary>
		/// Nullable Campo data amortização Total
		/// </summary>
		public DateTime? DataAmortizTotal { get; set; }

		/// <summary>
		/// Construtor com valores default a sério
		/// </summary>
		public Inventario()
		{
			// Starts as an empty list, never null, because ProcessaAmortizacao filters it with
			// RemoveAll and FindAll and replaces it with a sorted copy.
			this.LstAlteracao = new List<Alteracao>();
			// Copied into the acquisition row's CodTipo and CodTipoVisivel. A non-zero
			// ValorLiquido is the base the service subtracts accumulated charges from.
			this.CodigoTipoAq = "";
		}
	}
}
