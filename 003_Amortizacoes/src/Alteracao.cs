using System;

namespace Amortizacoes
{
	/// <summary>
	/// Classe correspondente a uma Alteração
	/// </summary>
	public class Alteracao
	{
		/// <summary>
		/// Data da alteração
		/// </summary>

		public DateTime Data { get; set; }

		/// <summary>
		/// Valor da alteração
		/// </summary>
		public decimal Valor { get; set; }

		/// <summary>
		/// Vida útil em meses
		/// </summary>
		public int VidaUtil { get; set; }

		/// <summary>
		/// Taxa de amortização mensal
		/// </summary>
		public decimal Taxa { get; set; }


		/// <summary>
		/// Código da ficha de amortização do tipo De Alteração
		/// </summary>
		public string CodTipoAlt { get; set; }


		/// <summary>
		/// Críterio para saber se se trata de uma diminuição
		/// </summary>
		public bool Diminuicao { get; set; }
	}
}
