using System.Web.UI.WebControls;

public partial class Horariospessoal
{
	protected CheckBox ChkDia1;
	protected CheckBox ChkDia2;
	protected CheckBox ChkDia3;
	protected CheckBox ChkDia4;
	protected CheckBox ChkDia5;
	protected CheckBox ChkDia6;
	protected CheckBox ChkDia7;
	protected CheckBox ChkDia8;
	protected CheckBox ChkDia9;
	protected CheckBox ChkDia10;
	protected CheckBox ChkDia11;
	protected CheckBox ChkDia12;
	protected CheckBox ChkDia13;
	protected CheckBox ChkDia14;
	protected CheckBox ChkDia15;
	protected CheckBox ChkDia16;
	protected CheckBox ChkDia17;
	protected CheckBox ChkDia18;
	protected CheckBox ChkDia19;
	protected CheckBox ChkDia20;
	protected CheckBox ChkDia21;
	protected CheckBox ChkDia22;
	protected CheckBox ChkDia23;
	protected CheckBox ChkDia24;
	protected CheckBox ChkDia25;
	protected CheckBox ChkDia26;
	protected CheckBox ChkDia27;
	protected CheckBox ChkDia28;
	protected CheckBox ChkDia29;
	protected CheckBox ChkDia30;
	protected CheckBox ChkDia31;
}
