/*
 * Colours the label of one day checkbox on an ASP.NET Web Forms page. The page's ChkDia1 to
 * ChkDia31 controls are tested in that fixed order, and the first one whose Text contains the
 * given day string gets its ForeColor set. The colour is picked from a numeric code: 255 gives red
 * and every other value gives black. Visual Basic's Strings.InStr does the text test and
 * System.Drawing supplies the colours.
 */
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Data.SqlClient;
using System.Drawing;
using Microsoft.VisualBasic;

public partial class Horariospessoal : System.Web.UI.Page
{
	/// <summary>
	/// Recolours at most one checkbox per call: the first of ChkDia1 to ChkDia31 whose Text
	/// contains strDia as a substring. For example, lngCor 255 turns the matched label red, while
	/// 0, 256 or any other value turns it black. If no control's text contains strDia, nothing
	/// changes. Because the chain stops at the first match, a later checkbox whose text also
	/// contains strDia is left as it was.
	/// </summary>
	protected void ChkDiaCor(string strDia, long lngCor)
	{
		// InStr returns the 1-based position of strDia inside the checkbox text, or 0 when it is
		// absent, so "> 0" means "contains". CompareMethod.Binary compares characters by their
		// codes, so the test is case-sensitive.
		if ((Strings.InStr(ChkDia1.Text, strDia, CompareMethod.Binary) > 0)) {
			// The colour code is tested only for equality with 255, and the result is one of
			// exactly two colours. Any value other than 255, including negative values, produces
			// Color.Black.
			ChkDia1.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
		} else {
			// Each else branch passes the search to the next checkbox only when every earlier
			// checkbox failed to match. Because of this, the order of the chain decides which
			// control wins when several texts contain strDia.
			if ((Strings.InStr(ChkDia2.Text, strDia, CompareMethod.Binary) > 0)) {
				ChkDia2.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
			} else {
				if ((Strings.InStr(ChkDia3.Text, strDia, CompareMethod.Binary) > 0)) {
					ChkDia3.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
				} else {
					if ((Strings.InStr(ChkDia4.Text, strDia, CompareMethod.Binary) > 0)) {
						ChkDia4.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
					} else {
						if ((Strings.InStr(ChkDia5.Text, strDia, CompareMethod.Binary) > 0)) {
							ChkDia5.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
						} else {
							if ((Strings.InStr(ChkDia6.Text, strDia, CompareMethod.Binary) > 0)) {
								ChkDia6.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
							} else {
								if ((Strings.InStr(ChkDia7.Text, strDia, CompareMethod.Binary) > 0)) {
									ChkDia7.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
								} else {
									if ((Strings.InStr(ChkDia8.Text, strDia, CompareMethod.Binary) > 0)) {
										ChkDia8.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
									} else {
										if ((Strings.InStr(ChkDia9.Text, strDia, CompareMethod.Binary) > 0)) {
											ChkDia9.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
										} else {
											if ((Strings.InStr(ChkDia10.Text, strDia, CompareMethod.Binary) > 0)) {
												ChkDia10.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
											} else {
												if ((Strings.InStr(ChkDia11.Text, strDia, CompareMethod.Binary) > 0)) {
													ChkDia11.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
												} else {
													if ((Strings.InStr(ChkDia12.Text, strDia, CompareMethod.Binary) > 0)) {
														ChkDia12.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
													} else {
														if ((Strings.InStr(ChkDia13.Text, strDia, CompareMethod.Binary) > 0)) {
															ChkDia13.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
														} else {
															if ((Strings.InStr(ChkDia14.Text, strDia, CompareMethod.Binary) > 0)) {
																ChkDia14.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
															} else {
																// The same substring test and the same two-colour
																// rule are repeated for every checkbox in the chain.
																// A change to the matching or to the colour mapping
																// has to be made in all 31 branches to stay
																// consistent.
																if ((Strings.InStr(ChkDia15.Text, strDia, CompareMethod.Binary) > 0)) {
																	ChkDia15.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																} else {
																	if ((Strings.InStr(ChkDia16.Text, strDia, CompareMethod.Binary) > 0)) {
																		ChkDia16.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																	} else {
																		if ((Strings.InStr(ChkDia17.Text, strDia, CompareMethod.Binary) > 0)) {
																			ChkDia17.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																		} else {
																			if ((Strings.InStr(ChkDia18.Text, strDia, CompareMethod.Binary) > 0)) {
																				ChkDia18.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																			} else {
																				if ((Strings.InStr(ChkDia19.Text, strDia, CompareMethod.Binary) > 0)) {
																					ChkDia19.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																				} else {
																					if ((Strings.InStr(ChkDia20.Text, strDia, CompareMethod.Binary) > 0)) {
																						ChkDia20.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																					} else {
																						if ((Strings.InStr(ChkDia21.Text, strDia, CompareMethod.Binary) > 0)) {
																							ChkDia21.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																						} else {
																							if ((Strings.InStr(ChkDia22.Text, strDia, CompareMethod.Binary) > 0)) {
																								ChkDia22.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																							} else {
																								if ((Strings.InStr(ChkDia23.Text, strDia, CompareMethod.Binary) > 0)) {
																									ChkDia23.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																								} else {
																									if ((Strings.InStr(ChkDia24.Text, strDia, CompareMethod.Binary) > 0)) {
																										ChkDia24.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																									} else {
																										if ((Strings.InStr(ChkDia25.Text, strDia, CompareMethod.Binary) > 0)) {
																											ChkDia25.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																										} else {
																											if ((Strings.InStr(ChkDia26.Text, strDia, CompareMethod.Binary) > 0)) {
																												ChkDia26.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																											} else {
																												if ((Strings.InStr(ChkDia27.Text, strDia, CompareMethod.Binary) > 0)) {
																													ChkDia27.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																												} else {
																													if ((Strings.InStr(ChkDia28.Text, strDia, CompareMethod.Binary) > 0)) {
																														ChkDia28.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																													} else {
																														if ((Strings.InStr(ChkDia29.Text, strDia, CompareMethod.Binary) > 0)) {
																															ChkDia29.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																														} else {
																															if ((Strings.InStr(ChkDia30.Text, strDia, CompareMethod.Binary) > 0)) {
																																ChkDia30.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																															} else {
																																// ChkDia31 is the last control tested. If it does
																																// not contain strDia either, the method returns
																																// without touching any control.
																																if ((Strings.InStr(ChkDia31.Text, strDia, CompareMethod.Binary) > 0)) {
																																	// The text of ChkDia31 is left unchanged; only its
																																	// ForeColor is set.
																																	ChkDia31.ForeColor = (lngCor == 255 ? Color.Red : Color.Black);
																																}
																															}
																														}
																													}
																												}
																											}
																										}
																									}
																								}
																							}
																						}
																					}
																				}
																			}
																		}
																	}
																}
															}
														}
													}
												}
											}
										}
									}
								}
							}
						}
					}
				}
			}
		}
	}
}
