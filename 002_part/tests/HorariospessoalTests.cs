/*
 * Tests the Horariospessoal page in two ways. One test fetches the running page over HTTP and
 * checks its checkbox markup. The others build a Pagina whose day fields are filled by reflection
 * and check which colours ChkDiaCor gives the checkboxes.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Net.Http;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Web.UI.WebControls;
using Xunit;

public class HorariospessoalTests
{
	// The page class with its 31 checkboxes labelled as the markup labels them.
	class Pagina : Horariospessoal
	{
		public readonly CheckBox[] Dias = Enumerable.Range(1, 31).Select(dia => new CheckBox { Text = dia.ToString() }).ToArray();

		public Pagina()
		{
			// Day N goes to field ChkDiaN; if such a field is missing, GetField returns null and
			// SetValue throws.
			for (int dia = 1; dia <= 31; dia++)
				typeof(Horariospessoal).GetField("ChkDia" + dia, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(this, Dias[dia - 1]);
		}

		public void Cor(string dia, long cor) => ChkDiaCor(dia, cor);
	}

	[Fact]
	public void PaginaServidaComOs31Dias()
	{
		// Needs the site to be running: PORT overrides the default 8080.
		var porta = Environment.GetEnvironmentVariable("PORT") ?? "8080";
		var pagina = new HttpClient().GetStringAsync("http://127.0.0.1:" + porta + "/horarios/Horariospessoal.aspx").Result;
		var dias = Regex.Matches(pagina, "type=\"checkbox\" name=\"ChkDia(\\d+)\" /><label for=\"ChkDia\\d+\">(\\d+)</label>").Cast<Match>();
		Assert.Equal(Enumerable.Range(1, 31).Select(dia => dia + "=" + dia), dias.Select(m => m.Groups[1].Value + "=" + m.Groups[2].Value));
	}

	[Fact]
	public void ChkDiaCorPintaOPrimeiroDiaQueContemOTexto()
	{
		var pagina = new Pagina();
		pagina.Cor("1", 255);
		Assert.Equal(Color.Red, pagina.Dias[0].ForeColor);
		// Box "10" also contains "1", yet it must stay unset, because only the first matching box
		// is coloured.
		Assert.True(pagina.Dias.Skip(1).All(dia => dia.ForeColor.IsEmpty));
		pagina.Cor("1", 0);
		Assert.Equal(Color.Black, pagina.Dias[0].ForeColor);
	}

	[Fact]
	public void ChkDiaCorSemDiaQueContenhaOTextoNaoMudaNada()
	{
		var pagina = new Pagina();
		pagina.Cor("32", 255);
		Assert.True(pagina.Dias.All(dia => dia.ForeColor.IsEmpty));
	}
}
