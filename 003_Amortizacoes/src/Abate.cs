using System;

namespace Amortizacoes
{
	/// <summary>
	/// Classe correspondente a um abate
	/// </summary>
	public class Abate
	{
		/// <summary>
		/// data do abate
		/// </summary>

		public DateTime Data { get; set; }

		/// <summary>
		/// Valor do abate
		/// </summary>
		public decimal ValorAbate { get; set; }

		/// <summary>
		/// Descrição do abate
		/// </summary>
		public string Tipo { get; set; }

		/// <summary>
		/// Código da ficha de amortização do tipo De Abate
		/// </summary>
		public string CodTipoAbate { get; set; }
	}
}
