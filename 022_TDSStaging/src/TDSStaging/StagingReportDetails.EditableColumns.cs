/*
 * Decides, from the form's FormType and Message values, whether one named grid column may be
 * edited, and the whole rule table lives in the single method EnableColumn. It first picks one of
 * six form kinds (24Q, 24Q Deductee, 26Q, 27Q, 27EQ, Challan). It then walks that form's chain of
 * message comparisons, and the first matching text selects a small set of upper-cased column
 * names. A column in that set makes the result true. The method only reads FormType and Message
 * and changes nothing, so repeated calls for the same row and column give the same answer.
 */
using System;
using System.Windows.Forms;

namespace TDSStaging
{
	public partial class StagingReportDetails : Form
	{
		/// <summary>
		/// Decides whether grid column colName may be edited for the current row, from FormType and
		/// the row's validation Message. colName must arrive upper-cased, because every column name
		/// here is compared after ToUpper() with ordinal ==. A caller passing "PAN" matches, but
		/// "Pan" never does. An unknown FormType, a message not listed under its form, or a column
		/// outside the set for that message all leave the result false, so the cell stays locked.
		/// </summary>
		private bool EnableColumn(string colName)
		{
			// Starts locked. Each branch below can only set this to true, so at most one message's
			// column set ever applies.
			bool result = false;
			// FormType is matched exactly and case-sensitively, so "24q" falls through every
			// branch and locks all columns.
			if (this.FormType == "24Q")
			{
				// The message chain tests each text in turn, and the first exact match picks its
				// column set. Messages are compared case-sensitively and character for character,
				// so they must match the validator's text exactly. A null Message matches nothing
				// here and returns false.
				if (!(this.Message == "Invalid Deductee Code."))
				{
					// Reached only when Message is not the deductee-code text. For Message
					// "Invalid PAN." the matching else grants PAN alone, so colName "DEDUCTEENAME"
					// returns false for that row.
					if (!(this.Message == "Invalid PAN."))
					{
						// The validator does not say which half of the pair failed, so this text
						// grants both PAN and Rate. colName "RATE" is true here but false under
						// the plain "Invalid PAN." text.
						if (!(this.Message == "Invalid PAN or Rate."))
						{
							// In 24Q and 26Q this structure text unlocks PAN alone, whereas 27Q
							// and 27EQ also unlock Rate for it. Each form's own else branch
							// decides, not the shared wording.
							if (!(this.Message == "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"))
							{
								// The trailing period is part of the compared text. A message
								// "Invalid Deductee Name" without it falls past every test and
								// leaves DeducteeName locked.
								if (!(this.Message == "Invalid Deductee Name."))
								{
									// The text has a space after the slash but none before it
									// ("payment/ credit"), and only this exact spacing unlocks
									// PaymentAmount.
									if (!(this.Message == "Invalid Amount of payment/ credit."))
									{
										// Unlike most messages in this chain, the date text has no
										// closing period, and PaymentDate unlocks only for that
										// exact form of it.
										if (!(this.Message == "Invalid Date on which amount paid / credited"))
										{
											// From here to the total-amount text, each tax message
											// unlocks exactly one column: TDS, then Surcharge,
											// then Cess, then TotalDeductedAmt.
											if (!(this.Message == "Invalid TDS."))
											{
												if (!(this.Message == "Invalid Surcharge."))
												{
													// Education cess errors grant the column named Cess.
													// "Cess".ToUpper() gives "CESS", so the caller must
													// pass "CESS" for that column.
													if (!(this.Message == "Invalid Education Cess."))
													{
														// This wording ("Total Amount of tax deducted")
														// differs from "Invalid Total Deducted Amount." at
														// the end of the chain. The first unlocks only
														// TotalDeductedAmt, the second unlocks four columns.
														if (!(this.Message == "Invalid Total Amount of tax deducted."))
														{
															// This text has two spaces between "Invalid" and
															// "Document". A single-space version would not match
															// and would lock every column.
															if (!(this.Message == "Invalid  Document No."))
															{
																// The year is spelled "Finnacial" here and in every
																// other form branch. Changing the spelling on one
																// side only would stop the FYear column from
																// unlocking.
																if (!(this.Message == "Invalid Finnacial Year."))
																{
																	// This form lists no plain "Invalid TAN." message,
																	// so this structure text is the only one in 24Q that
																	// grants TAN without FYear.
																	if (!(this.Message == "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)"))
																	{
																		// Both a duplicate-in-database message and a
																		// duplicate-in-file message unlock only DocumentNo,
																		// so the row can be given a distinct number.
																		if (!(this.Message == "Deduction already exist in database."))
																		{
																			// Both duplicate texts route to DocumentNo, so the
																			// order of these two tests does not change the
																			// outcome.
																			if (!(this.Message == "Duplicate Document No."))
																			{
																				// When the company or the database cannot be found,
																				// FYear and TAN become editable, since those columns
																				// identify where the row belongs.
																				if (!(this.Message == "Company Not Found."))
																				{
																					// Company and database failures are tested
																					// separately but grant the same pair, FYear and TAN.
																					// Without one of these tests, rows carrying that
																					// message would stay fully locked.
																					if (!(this.Message == "Database not found."))
																					{
																						// For a short deduction, the rate, the tax and the
																						// base amount all unlock, so any one of them can be
																						// corrected to make the figures agree.
																						if (!(this.Message == "Short deduction."))
																						{
																							// A total mismatch unlocks the three components
																							// together with the total, because any one of them
																							// may be the wrong figure.
																							if (this.Message == "Invalid Total Deducted Amount.")
																							{
																								// Trace: Message "Invalid Total Deducted Amount."
																								// with colName "CESS" matches the third operand and
																								// gives true. colName "RATE" matches none of the
																								// four and stays false.
																								if (colName == "Surcharge".ToUpper() || colName == "TDS".ToUpper() || colName == "Cess".ToUpper() || colName == "TotalDeductedAmt".ToUpper())
																								{
																									result = true;
																								}
																							}
																						}
																						else if (colName == "Rate".ToUpper() || colName == "TDS".ToUpper() || colName == "PaymentAmount".ToUpper())
																						{
																							// Trace for "Short deduction.": colName
																							// "PAYMENTAMOUNT" reaches this assignment, while
																							// "SURCHARGE" does not, since only Rate, TDS and
																							// PaymentAmount are listed.
																							result = true;
																						}
																					}
																					else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																					{
																						// Reached for "Database not found.". The set matches
																						// the company branch below, so both messages unlock
																						// FYEAR and TAN and nothing else.
																						result = true;
																					}
																				}
																				else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																				{
																					result = true;
																				}
																			}
																			else if (colName == "DocumentNo".ToUpper())
																			{
																				// "Duplicate Document No." lands here, so DOCUMENTNO
																				// is the only column of a duplicate row that can
																				// change.
																				result = true;
																			}
																		}
																		else if (colName == "DocumentNo".ToUpper())
																		{
																			result = true;
																		}
																	}
																	else if (colName == "TAN".ToUpper())
																	{
																		// For the TAN structure text, colName "TAN" is true
																		// and "FYEAR" false, unlike the company and database
																		// texts that grant both.
																		result = true;
																	}
																}
																else if (colName == "FYear".ToUpper())
																{
																	// The misspelled financial-year text lands here, and
																	// colName "FYEAR" is its only match.
																	result = true;
																}
															}
															else if (colName == "DocumentNo".ToUpper())
															{
																result = true;
															}
														}
														else if (colName == "TotalDeductedAmt".ToUpper())
														{
															// The total-amount text granted here leaves TDS,
															// Surcharge and Cess locked. Only the four-column
															// set at the end of the chain unlocks them together
															// with the total.
															result = true;
														}
													}
													else if (colName == "Cess".ToUpper())
													{
														result = true;
													}
												}
												else if (colName == "Surcharge".ToUpper())
												{
													result = true;
												}
											}
											else if (colName == "TDS".ToUpper())
											{
												// For "Invalid TDS." the caller's "TDS" matches
												// directly, because "TDS".ToUpper() is unchanged.
												result = true;
											}
										}
										else if (colName == "PaymentDate".ToUpper())
										{
											result = true;
										}
									}
									else if (colName == "PaymentAmount".ToUpper())
									{
										// "Invalid Amount of payment/ credit." ends here. colName
										// "PAYMENTAMOUNT" yields true and the date column stays
										// locked.
										result = true;
									}
								}
								else if (colName == "DeducteeName".ToUpper())
								{
									result = true;
								}
							}
							else if (colName == "PAN".ToUpper())
							{
								// The structure message reaches this branch, which tests PAN only,
								// so colName "RATE" returns false for that row in 24Q.
								result = true;
							}
						}
						else if (colName == "PAN".ToUpper() || colName == "Rate".ToUpper())
						{
							// Both "PAN" and "RATE" satisfy this OR for the combined PAN-or-rate
							// text.
							result = true;
						}
					}
					else if (colName == "PAN".ToUpper())
					{
						result = true;
					}
				}
				else if (colName == "DeducteeCode".ToUpper())
				{
					// This is the first message test in the 24Q chain. When it matches, the
					// caller's "DEDUCTEECODE" gives true and no later message test runs.
					result = true;
				}
			}
			else if (this.FormType == "24Q Deductee")
			{
				// The deductee variant uses its own column names. EmployeeName, GrossAmount and
				// DateofPayment take the place of DeducteeName, PaymentAmount and PaymentDate.
				if (!(this.Message == "Invalid Employee Name."))
				{
					// As in 24Q, plain "Invalid PAN." grants PAN alone here.
					if (!(this.Message == "Invalid PAN."))
					{
						// Unlike the 24Q branch, this form has its own "Invalid TAN." text, which
						// unlocks TAN by itself.
						if (!(this.Message == "Invalid TAN."))
						{
							if (!(this.Message == "Invalid Finnacial Year."))
							{
								// The PAN structure text unlocks PAN only in this form, the same
								// column as the plain "Invalid PAN." test above.
								if (!(this.Message == "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"))
								{
									if (!(this.Message == "Invalid TDS."))
									{
										if (!(this.Message == "Invalid Surcharge."))
										{
											if (!(this.Message == "Invalid Education Cess."))
											{
												// "Invalid Gross Amount." appears only in this
												// branch and grants GrossAmount.
												if (!(this.Message == "Invalid Gross Amount."))
												{
													// "DateofPayment".ToUpper() is "DATEOFPAYMENT", so a
													// header written "DateOfPayment" also matches once
													// the caller upper-cases it.
													if (!(this.Message == "Invalid Date of Payment."))
													{
														if (!(this.Message == "Invalid  Document No."))
														{
															if (!(this.Message == "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)"))
															{
																// The "In" in this text has a capital I, unlike the
																// 24Q and 26Q versions of the message. Exact
																// matching means each form only recognises its own
																// spelling.
																if (!(this.Message == "Deduction already exist In database."))
																{
																	// Both duplicate texts here grant DocumentNo. The
																	// file-duplicate wording is identical to the other
																	// forms.
																	if (!(this.Message == "Duplicate Document No."))
																	{
																		// The company and database texts each grant FYear
																		// and TAN, as in every deductee and collectee
																		// branch.
																		if (!(this.Message == "Company Not Found."))
																		{
																			if (!(this.Message == "Database not found."))
																			{
																				// For this message the education cess column is
																				// named ECess. The single "Invalid Education Cess."
																				// message unlocks the column named Cess.
																				if (!(this.Message == "Invalid Total Tax Deducted Amount."))
																				{
																					// "Employee not found." grants EmployeeName and PAN,
																					// so the row can be pointed at another employee by
																					// name or by PAN.
																					if (!(this.Message == "Employee not found."))
																					{
																						// A repeated month of payment unlocks the date and
																						// the employee identity columns, so the row can be
																						// moved to another month or person.
																						if (this.Message == "Month of Payment already exist.")
																						{
																							// Trace: Message "Month of Payment already exist."
																							// with colName "EMPLOYEENAME" gives true. "TDS"
																							// gives false because no tax column is in this set.
																							if (colName == "DateofPayment".ToUpper() || colName == "PAN".ToUpper() || colName == "EmployeeName".ToUpper())
																							{
																								result = true;
																							}
																						}
																					}
																					else if (colName == "EmployeeName".ToUpper() || colName == "PAN".ToUpper())
																					{
																						result = true;
																					}
																				}
																				else if (colName == "Surcharge".ToUpper() || colName == "TDS".ToUpper() || colName == "ECess".ToUpper() || colName == "TotalTaxDeducted".ToUpper())
																				{
																					// Trace for "Invalid Total Tax Deducted Amount.":
																					// colName "ECESS" is true but "CESS" is false. The
																					// total column here is "TOTALTAXDEDUCTED", not
																					// "TOTALDEDUCTEDAMT".
																					result = true;
																				}
																			}
																			else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																			{
																				result = true;
																			}
																		}
																		else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																		{
																			result = true;
																		}
																	}
																	else if (colName == "DocumentNo".ToUpper())
																	{
																		result = true;
																	}
																}
																else if (colName == "DocumentNo".ToUpper())
																{
																	result = true;
																}
															}
															else if (colName == "TAN".ToUpper())
															{
																result = true;
															}
														}
														else if (colName == "DocumentNo".ToUpper())
														{
															result = true;
														}
													}
													else if (colName == "DateofPayment".ToUpper())
													{
														// "Invalid Date of Payment." is worded differently
														// from the 24Q date text, so each form recognises
														// only its own wording.
														result = true;
													}
												}
												else if (colName == "GrossAmount".ToUpper())
												{
													// Gross amount errors grant GrossAmount alone, and
													// TDS and the other tax columns stay locked.
													result = true;
												}
											}
											else if (colName == "Cess".ToUpper())
											{
												result = true;
											}
										}
										else if (colName == "Surcharge".ToUpper())
										{
											result = true;
										}
									}
									else if (colName == "TDS".ToUpper())
									{
										result = true;
									}
								}
								else if (colName == "PAN".ToUpper())
								{
									result = true;
								}
							}
							else if (colName == "FYear".ToUpper())
							{
								result = true;
							}
						}
						else if (colName == "TAN".ToUpper())
						{
							result = true;
						}
					}
					else if (colName == "PAN".ToUpper())
					{
						result = true;
					}
				}
				else if (colName == "EmployeeName".ToUpper())
				{
					// The employee-name text is the first test in this chain, so it is decided
					// before any PAN or TAN test is made.
					result = true;
				}
			}
			else if (this.FormType == "26Q")
			{
				// Three message texts map to Section here. The two "does not exist" texts differ
				// only in the case of "Not" and "In", and both are listed because the comparison
				// is case-sensitive.
				if (!(this.Message == "Invalid Section."))
				{
					// Each case variant of the section text needs its own test here. A third
					// variant such as "Section Does Not Exist In Database." matches neither and
					// locks every column in 26Q.
					if (!(this.Message == "Section does not exist in database."))
					{
						if (!(this.Message == "Section does Not exist In database."))
						{
							// From here the 26Q chain repeats the 24Q deductee texts with the same
							// column grants. It then adds Reason, Certificate No. and Invalid
							// Rate.
							if (!(this.Message == "Invalid Deductee Code."))
							{
								if (!(this.Message == "Invalid PAN."))
								{
									if (!(this.Message == "Invalid PAN or Rate."))
									{
										if (!(this.Message == "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"))
										{
											if (!(this.Message == "Invalid Deductee Name."))
											{
												if (!(this.Message == "Invalid Amount of payment/ credit."))
												{
													if (!(this.Message == "Invalid Date on which amount paid / credited"))
													{
														if (!(this.Message == "Invalid TDS."))
														{
															if (!(this.Message == "Invalid Surcharge."))
															{
																if (!(this.Message == "Invalid Education Cess."))
																{
																	if (!(this.Message == "Invalid Total Amount of tax deducted."))
																	{
																		if (!(this.Message == "Invalid  Document No."))
																		{
																			// "Invalid Reason." grants only Reason. The Rate
																			// message further down grants Reason as well,
																			// alongside the rate columns.
																			if (!(this.Message == "Invalid Reason."))
																			{
																				// The certificate text grants CertificateNo. Like
																				// Reason, it is also in the invalid-rate set, so two
																				// different messages can unlock it.
																				if (!(this.Message == "Invalid Certificate No."))
																				{
																					if (!(this.Message == "Invalid Finnacial Year."))
																					{
																						if (!(this.Message == "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)"))
																						{
																							// The database-duplicate text here uses a lower-case
																							// "in", the same spelling as in 24Q.
																							if (!(this.Message == "Deduction already exist in database."))
																							{
																								if (!(this.Message == "Duplicate Document No."))
																								{
																									if (!(this.Message == "Company Not Found."))
																									{
																										// "Database not found." and "Company Not Found." are
																										// capitalised differently, and each must arrive
																										// exactly as written here.
																										if (!(this.Message == "Database not found."))
																										{
																											// An invalid rate unlocks the section flags, the
																											// rate, the tax components, Reason and
																											// CertificateNo, because any of these may decide
																											// which rate applies.
																											if (!(this.Message == "Invalid Rate."))
																											{
																												// Every message text in a chain is distinct, so at
																												// most one test can match, and the order of tests
																												// does not change which set is chosen.
																												if (!(this.Message == "Short deduction."))
																												{
																													if (this.Message == "Invalid Total Deducted Amount.")
																													{
																														// Trace: for "Invalid Total Deducted Amount."
																														// colName "TOTALDEDUCTEDAMT" gives true.
																														// "PAYMENTAMOUNT" gives false, unlike in the
																														// short-deduction set.
																														if (colName == "Surcharge".ToUpper() || colName == "TDS".ToUpper() || colName == "Cess".ToUpper() || colName == "TotalDeductedAmt".ToUpper())
																														{
																															result = true;
																														}
																													}
																												}
																												else if (colName == "Rate".ToUpper() || colName == "TDS".ToUpper() || colName == "PaymentAmount".ToUpper())
																												{
																													result = true;
																												}
																											}
																											else if (colName == "IsTransporter(InCase194C)".ToUpper() || colName == "IsRentOnMachinery(InCase194I)".ToUpper() || colName == "IsFeeForTechnicalServices(InCase194J)".ToUpper() || colName == "Sec194C".ToUpper() || colName == "Sec194I".ToUpper() || colName == "Sec194J".ToUpper() || colName == "TDS".ToUpper() || colName == "Rate".ToUpper() || colName == "Reason".ToUpper() || colName == "CertificateNo".ToUpper() || colName == "Surcharge".ToUpper() || colName == "Cess".ToUpper())
																											{
																												// "IsTransporter(InCase194C)".ToUpper() is
																												// "ISTRANSPORTER(INCASE194C)" with the parentheses
																												// kept, so the caller's name must include them.
																												// Twelve names are accepted in this set.
																												result = true;
																											}
																										}
																										else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																										{
																											result = true;
																										}
																									}
																									else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																									{
																										result = true;
																									}
																								}
																								else if (colName == "DocumentNo".ToUpper())
																								{
																									// Reached for "Duplicate Document No.", granting
																									// DOCUMENTNO only.
																									result = true;
																								}
																							}
																							else if (colName == "DocumentNo".ToUpper())
																							{
																								result = true;
																							}
																						}
																						else if (colName == "TAN".ToUpper())
																						{
																							result = true;
																						}
																					}
																					else if (colName == "FYear".ToUpper())
																					{
																						// The financial-year text grants FYEAR only, with
																						// TAN staying locked.
																						result = true;
																					}
																				}
																				else if (colName == "CertificateNo".ToUpper())
																				{
																					// The certificate text grants CERTIFICATENO alone.
																					result = true;
																				}
																			}
																			else if (colName == "Reason".ToUpper())
																			{
																				// The reason text grants REASON alone.
																				result = true;
																			}
																		}
																		else if (colName == "DocumentNo".ToUpper())
																		{
																			result = true;
																		}
																	}
																	else if (colName == "TotalDeductedAmt".ToUpper())
																	{
																		result = true;
																	}
																}
																else if (colName == "Cess".ToUpper())
																{
																	result = true;
																}
															}
															else if (colName == "Surcharge".ToUpper())
															{
																result = true;
															}
														}
														else if (colName == "TDS".ToUpper())
														{
															result = true;
														}
													}
													else if (colName == "PaymentDate".ToUpper())
													{
														result = true;
													}
												}
												else if (colName == "PaymentAmount".ToUpper())
												{
													result = true;
												}
											}
											else if (colName == "DeducteeName".ToUpper())
											{
												result = true;
											}
										}
										else if (colName == "PAN".ToUpper())
										{
											result = true;
										}
									}
									else if (colName == "PAN".ToUpper() || colName == "Rate".ToUpper())
									{
										result = true;
									}
								}
								else if (colName == "PAN".ToUpper())
								{
									result = true;
								}
							}
							else if (colName == "DeducteeCode".ToUpper())
							{
								result = true;
							}
						}
						else if (colName == "Section".ToUpper())
						{
							result = true;
						}
					}
					else if (colName == "Section".ToUpper())
					{
						result = true;
					}
				}
				else if (colName == "Section".ToUpper())
				{
					result = true;
				}
			}
			else if (this.FormType == "27Q")
			{
				// Only this form compares messages case-insensitively, by lower-casing Message, so
				// every literal below must stay all lower-case. Because of this call, a null
				// Message throws NullReferenceException in this branch, while the other branches
				// just return false.
				string a = this.Message.ToLower();
				// Because Message was lower-cased above, "Invalid Section." and "INVALID SECTION."
				// from the validator both match this literal.
				if (!(a == "invalid section."))
				{
					// Thanks to the lower-casing, this one test covers both case variants that 26Q
					// lists as separate tests.
					if (!(a == "section does not exist in database."))
					{
						// These texts mirror 26Q in lower case with the same grants, with two
						// differences. No plain "invalid pan or rate." text is listed, and the
						// structure text also grants Rate.
						if (!(a == "invalid deductee code."))
						{
							// Plain "invalid pan." grants PAN only, while the structure test that
							// follows grants PAN and Rate.
							if (!(a == "invalid pan."))
							{
								// This is the lower-cased structure text, so the validator may
								// send "Is" and "Numeric" in any case and still match.
								if (!(a == "pan not in proper structure(first 5 is alphabet, next 4 is numeric, last 1 is alphabet)"))
								{
									if (!(a == "invalid deductee name."))
									{
										if (!(a == "invalid amount of payment/ credit."))
										{
											if (!(a == "invalid date on which amount paid / credited"))
											{
												if (!(a == "invalid tds."))
												{
													if (!(a == "invalid surcharge."))
													{
														if (!(a == "invalid education cess."))
														{
															if (!(a == "invalid total amount of tax deducted."))
															{
																// This text keeps the same double space as the other
																// forms, in lower case.
																if (!(a == "invalid  document no."))
																{
																	if (!(a == "invalid reason."))
																	{
																		if (!(a == "invalid certificate no."))
																		{
																			if (!(a == "invalid finnacial year."))
																			{
																				if (!(a == "tan not in proper structure (first 4 is alphabet,next 5 is numeric,last 1 is alphabet)"))
																				{
																					if (!(a == "deduction already exist in database."))
																					{
																						if (!(a == "duplicate document no."))
																						{
																							// The non-resident texts for grossing up, nature of
																							// remittance, DTAA tax, email, country and contact
																							// number each grant a single column.
																							if (!(a == "invalid grossing up indicator."))
																							{
																								// Column names such as "Nature_Of_Remittance" keep
																								// their underscores after ToUpper, giving
																								// "NATURE_OF_REMITTANCE".
																								if (!(a == "invalid nature of remittance."))
																								{
																									// This text grants "TDS_AS_PER_IT_ACT_AND_DTAA", a
																									// column separate from TDS, so TDS itself stays
																									// locked for this message.
																									if (!(a == "invalid tds as per it act and dtaa."))
																									{
																										// The literal "invalid emailid." has no space inside
																										// "emailid", so a text "Invalid Email Id." would not
																										// match.
																										if (!(a == "invalid emailid."))
																										{
																											// Country errors grant
																											// Country_to_which_remittance_is_made and no address
																											// column.
																											if (!(a == "invalid country."))
																											{
																												// "invalid contact no." grants only Contact_No,
																												// whereas the combined contact-details text below
																												// grants ten columns.
																												if (!(a == "invalid contact no."))
																												{
																													// The company text is tested before the combined PAN
																													// text and the database text after it, and both
																													// still grant FYear and TAN.
																													if (!(a == "company not found."))
																													{
																														// A combined PAN, rate or contact-details failure
																														// unlocks PAN, Rate and every address and contact
																														// column, since the message does not say which of
																														// them failed.
																														if (!(a == "invalid pan or rate or contact details."))
																														{
																															if (!(a == "database not found."))
																															{
																																// This branch uses the same column set as the 26Q
																																// invalid-rate case, with the 195 rent flag in place
																																// of the 194C, 194I and 194J flags.
																																if (!(a == "invalid rate."))
																																{
																																	// Short deduction in 27Q grants Rate, TDS and
																																	// PaymentAmount, the same set as in 24Q and 26Q.
																																	if (!(a == "short deduction."))
																																	{
																																		// This last test has no else, so a lower-cased
																																		// message that matches none of the texts leaves
																																		// result false.
																																		if (a == "invalid total deducted amount.")
																																		{
																																			// Trace: the lower-cased "invalid total deducted
																																			// amount." with colName "SURCHARGE" returns true.
																																			if (colName == "Surcharge".ToUpper() || colName == "TDS".ToUpper() || colName == "Cess".ToUpper() || colName == "TotalDeductedAmt".ToUpper())
																																			{
																																				result = true;
																																			}
																																		}
																																	}
																																	else if (colName == "Rate".ToUpper() || colName == "TDS".ToUpper() || colName == "PaymentAmount".ToUpper())
																																	{
																																		result = true;
																																	}
																																}
																																else if (colName == "Is195PaymentToNonResidentRent".ToUpper() || colName == "TDS".ToUpper() || colName == "Rate".ToUpper() || colName == "Reason".ToUpper() || colName == "CertificateNo".ToUpper() || colName == "Surcharge".ToUpper() || colName == "Cess".ToUpper())
																																{
																																	// Seven names are accepted here.
																																	// "Is195PaymentToNonResidentRent".ToUpper() is
																																	// "IS195PAYMENTTONONRESIDENTRENT".
																																	result = true;
																																}
																															}
																															else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																															{
																																result = true;
																															}
																														}
																														else if (colName == "PAN".ToUpper() || colName == "Rate".ToUpper() || colName == "Flat_Door_Block_No".ToUpper() || colName == "Road_Street_Lane".ToUpper() || colName == "Name_of_Premises".ToUpper() || colName == "Area_Locality".ToUpper() || colName == "Town_District_City".ToUpper() || colName == "EmailId".ToUpper() || colName == "Contact_No".ToUpper() || colName == "Tax_Identification_No_Unique_Identification_No".ToUpper())
																														{
																															// Trace: for "invalid pan or rate or contact
																															// details." colName "TOWN_DISTRICT_CITY" is true.
																															// The country column is false because it is not in
																															// this set.
																															result = true;
																														}
																													}
																													else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																													{
																														result = true;
																													}
																												}
																												else if (colName == "Contact_No".ToUpper())
																												{
																													// The contact text grants CONTACT_NO alone.
																													result = true;
																												}
																											}
																											else if (colName == "Country_to_which_remittance_is_made".ToUpper())
																											{
																												// The country text grants only the
																												// remittance-country column.
																												result = true;
																											}
																										}
																										else if (colName == "EmailId".ToUpper())
																										{
																											// The email text grants EMAILID alone. The same
																											// column is also in the ten-column contact set.
																											result = true;
																										}
																									}
																									else if (colName == "TDS_as_per_IT_Act_and_DTAA".ToUpper())
																									{
																										// The DTAA text grants only its own tax column.
																										result = true;
																									}
																								}
																								else if (colName == "Nature_Of_Remittance".ToUpper())
																								{
																									// The remittance text grants NATURE_OF_REMITTANCE
																									// alone.
																									result = true;
																								}
																							}
																							else if (colName == "GrossingUpIndicator".ToUpper())
																							{
																								// Grossing up unlocks "GROSSINGUPINDICATOR", written
																								// as one word, while other non-resident columns use
																								// underscores.
																								result = true;
																							}
																						}
																						else if (colName == "DocumentNo".ToUpper())
																						{
																							result = true;
																						}
																					}
																					else if (colName == "DocumentNo".ToUpper())
																					{
																						result = true;
																					}
																				}
																				else if (colName == "TAN".ToUpper())
																				{
																					result = true;
																				}
																			}
																			else if (colName == "FYear".ToUpper())
																			{
																				result = true;
																			}
																		}
																		else if (colName == "CertificateNo".ToUpper())
																		{
																			result = true;
																		}
																	}
																	else if (colName == "Reason".ToUpper())
																	{
																		result = true;
																	}
																}
																else if (colName == "DocumentNo".ToUpper())
																{
																	result = true;
																}
															}
															else if (colName == "TotalDeductedAmt".ToUpper())
															{
																result = true;
															}
														}
														else if (colName == "Cess".ToUpper())
														{
															result = true;
														}
													}
													else if (colName == "Surcharge".ToUpper())
													{
														result = true;
													}
												}
												else if (colName == "TDS".ToUpper())
												{
													result = true;
												}
											}
											else if (colName == "PaymentDate".ToUpper())
											{
												result = true;
											}
										}
										else if (colName == "PaymentAmount".ToUpper())
										{
											result = true;
										}
									}
									else if (colName == "DeducteeName".ToUpper())
									{
										result = true;
									}
								}
								else if (colName == "PAN".ToUpper() || colName == "Rate".ToUpper())
								{
									// In 27Q the structure text grants PAN or RATE here.
									result = true;
								}
							}
							else if (colName == "PAN".ToUpper())
							{
								result = true;
							}
						}
						else if (colName == "DeducteeCode".ToUpper())
						{
							result = true;
						}
					}
					else if (colName == "Section".ToUpper())
					{
						result = true;
					}
				}
				else if (colName == "Section".ToUpper())
				{
					result = true;
				}
			}
			else if (this.FormType == "27EQ")
			{
				// This is the collection form, so its messages and columns say Collectee, TCS and
				// Collect where the deduction forms say Deductee, TDS and Payment.
				if (!(this.Message == "Invalid Section."))
				{
					// Unlike 26Q, this branch has no test for "Section does Not exist In
					// database.", so only the lower-case "not ... in" wording unlocks Section
					// here.
					if (!(this.Message == "Section does not exist in database."))
					{
						// Collectee code errors grant CollecteeCode, and a deductee-code text on a
						// 27EQ row matches nothing.
						if (!(this.Message == "Invalid Collectee Code."))
						{
							if (!(this.Message == "Invalid PAN."))
							{
								// Both this text and the structure text below grant PAN and Rate
								// in this form.
								if (!(this.Message == "Invalid PAN or Rate."))
								{
									if (!(this.Message == "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)"))
									{
										if (!(this.Message == "Invalid Collectee Name."))
										{
											// The amount text here ends in "Collect." and grants
											// CollectAmount.
											if (!(this.Message == "Invalid Amount of Collect."))
											{
												// Unlike the 24Q date text, this one ends with a
												// period. It grants CollectDate.
												if (!(this.Message == "Invalid Date on which amount collected."))
												{
													// "Invalid TCS." grants TCS, and ToUpper leaves the
													// name "TCS" unchanged.
													if (!(this.Message == "Invalid TCS."))
													{
														if (!(this.Message == "Invalid Surcharge."))
														{
															if (!(this.Message == "Invalid Education Cess."))
															{
																// Total tax collected grants TotalCollectedAmt only,
																// while the later "Invalid Total Collected Amount."
																// grants four columns.
																if (!(this.Message == "Invalid Total Amount of tax collected."))
																{
																	if (!(this.Message == "Invalid  Document No."))
																	{
																		if (!(this.Message == "Invalid Reason."))
																		{
																			if (!(this.Message == "Invalid Certificate No."))
																			{
																				if (!(this.Message == "Invalid Finnacial Year."))
																				{
																					if (!(this.Message == "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)"))
																					{
																						if (!(this.Message == "Deduction already exist in database."))
																						{
																							if (!(this.Message == "Duplicate Document No."))
																							{
																								// 27EQ does not lower-case Message, so this text
																								// must arrive as "Invalid Grossing Up Indicator."
																								// exactly.
																								if (!(this.Message == "Invalid Grossing Up Indicator."))
																								{
																									// The combined non-resident and
																									// permanent-establishment message unlocks both
																									// flags. The two single-status messages that follow
																									// each unlock only their own flag.
																									if (!(this.Message == "Invalid 'Is Collectee Non Resident' or 'Is Permanent Establishment in India'"))
																									{
																										// "Is_Collectee_NonResident" joins "Non" and
																										// "Resident", while the permanent-establishment
																										// column keeps underscores between all its words.
																										if (!(this.Message == "Invalid Collectee Non Resident Status."))
																										{
																											if (!(this.Message == "Invalid Permanent Establishment in India Status."))
																											{
																												// Company and database texts grant FYear and TAN, as
																												// in the deduction forms.
																												if (!(this.Message == "Company Not Found."))
																												{
																													if (!(this.Message == "Database not found."))
																													{
																														// An invalid rate unlocks every Is_
																														// nature-of-collection flag along with the rate and
																														// tax columns, since the flag chosen decides the
																														// rate. A new flag column has to be added to this
																														// list or it will stay locked.
																														if (!(this.Message == "Invalid Rate."))
																														{
																															// The message text says "deduction" even on this
																															// collection form. It is matched exactly as written.
																															if (!(this.Message == "Short deduction."))
																															{
																																// This form's total check names its columns TCS and
																																// TotalCollectedAmt instead of TDS and
																																// TotalDeductedAmt.
																																if (this.Message == "Invalid Total Collected Amount.")
																																{
																																	// Trace: for "Invalid Total Collected Amount."
																																	// colName "TCS" is true, while "TDS" is false
																																	// because no TDS column is listed for 27EQ.
																																	if (colName == "Surcharge".ToUpper() || colName == "TCS".ToUpper() || colName == "Cess".ToUpper() || colName == "TotalCollectedAmt".ToUpper())
																																	{
																																		result = true;
																																	}
																																}
																															}
																															else if (colName == "Rate".ToUpper() || colName == "TCS".ToUpper() || colName == "CollectAmount".ToUpper())
																															{
																																// Trace: "Short deduction." with colName
																																// "COLLECTAMOUNT" gives true, and "PAYMENTAMOUNT"
																																// gives false in this form.
																																result = true;
																															}
																														}
																														else if (colName == "Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs".ToUpper() || colName == "Is_Services_for_which_cash_received_exceeds_2_lacs".ToUpper() || colName == "Is_Sale_of_Motor_vehicle_of_more_than_10_lacs".ToUpper() || colName == "Is_Tendu_leaves".ToUpper() || colName == "Is_Mining_and_Quarrying".ToUpper() || colName == "Is_Scrap".ToUpper() || colName == "Is_Parking_Lot".ToUpper() || colName == "Is_Toll_Plaza".ToUpper() || colName == "Is_Any_other_forest_product_not_being_timber_or_tendu_leave".ToUpper() || colName == "Is_Timber_obtained_under_any_mode_other_than_forest_lease".ToUpper() || colName == "Is_Timber_obtained_under_a_forest_lease".ToUpper() || colName == "Is_Alcoholic_liquor_for_human_consumption".ToUpper() || colName == "Is_Payment_for_Overseas_Tour_Package".ToUpper() || colName == "Is_Foreign_Remittance_under_LRS_for_education".ToUpper() || colName == "Is_Foreign_Remittance_under_LRS_in_other_cases".ToUpper() || colName == "Is_Receipt_on_Sale_of_other_goods".ToUpper() || colName == "TCS".ToUpper() || colName == "Rate".ToUpper() || colName == "Reason".ToUpper() || colName == "CertificateNo".ToUpper() || colName == "Surcharge".ToUpper() || colName == "Cess".ToUpper())
																														{
																															// Twenty-two names are accepted: sixteen Is_ flags
																															// plus TCS, Rate, Reason, CertificateNo, Surcharge
																															// and Cess. For example "Is_Scrap".ToUpper() gives
																															// "IS_SCRAP".
																															result = true;
																														}
																													}
																													else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																													{
																														result = true;
																													}
																												}
																												else if (colName == "FYear".ToUpper() || colName == "TAN".ToUpper())
																												{
																													result = true;
																												}
																											}
																											else if (colName == "Is_Permanent_Establishment_in_India".ToUpper())
																											{
																												// The permanent-establishment text grants only its
																												// own flag.
																												result = true;
																											}
																										}
																										else if (colName == "Is_Collectee_NonResident".ToUpper())
																										{
																											// The non-resident text grants only its own flag.
																											result = true;
																										}
																									}
																									else if (colName == "Is_Collectee_NonResident".ToUpper() || colName == "Is_Permanent_Establishment_in_India".ToUpper())
																									{
																										// Trace: for the combined status text, both
																										// "IS_COLLECTEE_NONRESIDENT" and
																										// "IS_PERMANENT_ESTABLISHMENT_IN_INDIA" give true.
																										result = true;
																									}
																								}
																								else if (colName == "GrossingUpIndicator".ToUpper())
																								{
																									result = true;
																								}
																							}
																							else if (colName == "DocumentNo".ToUpper())
																							{
																								result = true;
																							}
																						}
																						else if (colName == "DocumentNo".ToUpper())
																						{
																							result = true;
																						}
																					}
																					else if (colName == "TAN".ToUpper())
																					{
																						result = true;
																					}
																				}
																				else if (colName == "FYear".ToUpper())
																				{
																					result = true;
																				}
																			}
																			else if (colName == "CertificateNo".ToUpper())
																			{
																				result = true;
																			}
																		}
																		else if (colName == "Reason".ToUpper())
																		{
																			result = true;
																		}
																	}
																	else if (colName == "DocumentNo".ToUpper())
																	{
																		result = true;
																	}
																}
																else if (colName == "TotalCollectedAmt".ToUpper())
																{
																	result = true;
																}
															}
															else if (colName == "Cess".ToUpper())
															{
																result = true;
															}
														}
														else if (colName == "Surcharge".ToUpper())
														{
															result = true;
														}
													}
													else if (colName == "TCS".ToUpper())
													{
														result = true;
													}
												}
												else if (colName == "CollectDate".ToUpper())
												{
													result = true;
												}
											}
											else if (colName == "CollectAmount".ToUpper())
											{
												result = true;
											}
										}
										else if (colName == "CollecteeName".ToUpper())
										{
											result = true;
										}
									}
									else if (colName == "PAN".ToUpper() || colName == "Rate".ToUpper())
									{
										// In this form the structure text grants PAN and Rate, the
										// same as the PAN-or-Rate text.
										result = true;
									}
								}
								else if (colName == "PAN".ToUpper() || colName == "Rate".ToUpper())
								{
									// The combined PAN-or-rate text grants PAN or RATE.
									result = true;
								}
							}
							else if (colName == "PAN".ToUpper())
							{
								result = true;
							}
						}
						else if (colName == "CollecteeCode".ToUpper())
						{
							result = true;
						}
					}
					else if (colName == "Section".ToUpper())
					{
						result = true;
					}
				}
				else if (colName == "Section".ToUpper())
				{
					result = true;
				}
			}
			else if (this.FormType == "Challan")
			{
				// Challan rows have their own message set. None of the deductee or collectee
				// messages above apply here.
				if (!(this.Message == "Invalid Section."))
				{
					// "Fyear".ToUpper() yields "FYEAR", the same as "FYear".ToUpper(), so this
					// branch unlocks the same column as the other forms.
					if (!(this.Message == "Invalid Finnacial Year."))
					{
						// From here each challan text unlocks only the one column it names, up to
						// the generic "Amount not Valid." test.
						if (!(this.Message == "Invalid BSR Code."))
						{
							// Challan date errors grant ChallanDate, not the PaymentDate column
							// used by the deduction forms.
							if (!(this.Message == "Invalid Date of Challan Deposit."))
							{
								if (!(this.Message == "Invalid Challan No."))
								{
									// "Invalid Challan Amount." grants TotalChallanAmt; no column
									// named ChallanAmount is tested.
									if (!(this.Message == "Invalid Challan Amount."))
									{
										// Trace: Message "Invalid Interest Amount." with colName
										// "INTEREST" gives true, and "LATEFEE" gives false.
										if (!(this.Message == "Invalid Interest Amount."))
										{
											if (!(this.Message == "Invalid Late Fee Amount."))
											{
												// Challan tax texts include "Amount", as in "Invalid
												// TDS Amount.", so the deductee text "Invalid TDS."
												// matches nothing in this branch.
												if (!(this.Message == "Invalid TDS Amount."))
												{
													if (!(this.Message == "Invalid Surcharge Amount."))
													{
														if (!(this.Message == "Invalid Cess Amount."))
														{
															// A generic amount failure unlocks all six component
															// amount columns, but not the TotalChallanAmt
															// column.
															if (!(this.Message == "Amount not Valid."))
															{
																// The same double-spaced document text as in the
																// other forms grants DocumentNo here.
																if (!(this.Message == "Invalid  Document No."))
																{
																	if (!(this.Message == "Invalid Form Type."))
																	{
																		// Two wordings of the form-type error, with and
																		// without the list of allowed values, both unlock
																		// Form.
																		if (!(this.Message == "Invalid Form Type.Should be 26Q,27Q,27EQ."))
																		{
																			// "Invalid Others Amount." grants Others, which the
																			// generic amount text also grants.
																			if (!(this.Message == "Invalid Others Amount."))
																			{
																				// This message grants the column
																				// "TotalChallanAmt_IncludingExcess", which is
																				// distinct from TotalChallanAmt.
																				if (!(this.Message == "Invalid TotalChallanAmt Including Excess."))
																				{
																					if (!(this.Message == "Invalid Quarter."))
																					{
																						// As with the form type, both quarter wordings
																						// unlock Quarter.
																						if (!(this.Message == "Invalid Quarter.Should be Q1,Q2,Q3,Q4."))
																						{
																							// Excess amount errors grant Excess_Deposit. The
																							// same-challan message at the end of the chain
																							// grants that column too.
																							if (!(this.Message == "Invalid Excess Amount."))
																							{
																								// "Tan".ToUpper() yields "TAN", so the challan
																								// branches unlock the same TAN column as the other
																								// forms.
																								if (!(this.Message == "Invalid TAN No."))
																								{
																									// Company and database failures here grant FYear and
																									// TAN, matched through "Tan".ToUpper().
																									if (!(this.Message == "Company Not Found."))
																									{
																										if (!(this.Message == "Database not found."))
																										{
																											// Only the lower-case "does not exist in" wording is
																											// tested in this branch.
																											if (!(this.Message == "Section does not exist in database."))
																											{
																												// A challan already in the database unlocks only
																												// DocumentNo.
																												if (!(this.Message == "Challan already exist in database."))
																												{
																													// When the same challan number, BSR code and date
																													// already exist, an excess-deposit entry is allowed.
																													// This unlocks Excess_Deposit and the three columns
																													// that make up the challan's identity.
																													if (this.Message == "Same Challan No,BSR Code and Challan Date already exist in database.Excess Deposit entry allowed.")
																													{
																														// Trace: for the same-challan message, colName
																														// "BSRCODE" is true and "TOTALCHALLANAMT" is false,
																														// since no amount column is in this set.
																														if (colName == "Excess_Deposit".ToUpper() || colName == "BSRCode".ToUpper() || colName == "ChallanDate".ToUpper() || colName == "ChallanNo".ToUpper())
																														{
																															result = true;
																														}
																													}
																												}
																												else if (colName == "DocumentNo".ToUpper())
																												{
																													// "Challan already exist in database." grants only
																													// DOCUMENTNO, unlike the same-challan message.
																													result = true;
																												}
																											}
																											else if (colName == "Section".ToUpper())
																											{
																												result = true;
																											}
																										}
																										else if (colName == "FYear".ToUpper() || colName == "Tan".ToUpper())
																										{
																											result = true;
																										}
																									}
																									else if (colName == "FYear".ToUpper() || colName == "Tan".ToUpper())
																									{
																										result = true;
																									}
																								}
																								else if (colName == "Tan".ToUpper())
																								{
																									result = true;
																								}
																							}
																							else if (colName == "Excess_Deposit".ToUpper())
																							{
																								// The excess text grants EXCESS_DEPOSIT alone.
																								result = true;
																							}
																						}
																						else if (colName == "Quarter".ToUpper())
																						{
																							result = true;
																						}
																					}
																					else if (colName == "Quarter".ToUpper())
																					{
																						result = true;
																					}
																				}
																				else if (colName == "TotalChallanAmt_IncludingExcess".ToUpper())
																				{
																					// After ToUpper the underscore stays, so the caller
																					// must pass "TOTALCHALLANAMT_INCLUDINGEXCESS".
																					result = true;
																				}
																			}
																			else if (colName == "Others".ToUpper())
																			{
																				result = true;
																			}
																		}
																		else if (colName == "Form".ToUpper())
																		{
																			result = true;
																		}
																	}
																	else if (colName == "Form".ToUpper())
																	{
																		result = true;
																	}
																}
																else if (colName == "DocumentNo".ToUpper())
																{
																	result = true;
																}
															}
															else if (colName == "TDS".ToUpper() || colName == "Surcharge".ToUpper() || colName == "Cess".ToUpper() || colName == "Interest".ToUpper() || colName == "LateFee".ToUpper() || colName == "Others".ToUpper())
															{
																// Trace: for "Amount not Valid." colName "LATEFEE"
																// is true. "TOTALCHALLANAMT_INCLUDINGEXCESS" is
																// false as well.
																result = true;
															}
														}
														else if (colName == "Cess".ToUpper())
														{
															result = true;
														}
													}
													else if (colName == "Surcharge".ToUpper())
													{
														result = true;
													}
												}
												else if (colName == "TDS".ToUpper())
												{
													result = true;
												}
											}
											else if (colName == "LateFee".ToUpper())
											{
												result = true;
											}
										}
										else if (colName == "Interest".ToUpper())
										{
											result = true;
										}
									}
									else if (colName == "TotalChallanAmt".ToUpper())
									{
										// For "Invalid Challan Amount." colName "TOTALCHALLANAMT"
										// gives true.
										result = true;
									}
								}
								else if (colName == "ChallanNo".ToUpper())
								{
									result = true;
								}
							}
							else if (colName == "ChallanDate".ToUpper())
							{
								result = true;
							}
						}
						else if (colName == "BSRCode".ToUpper())
						{
							result = true;
						}
					}
					else if (colName == "Fyear".ToUpper())
					{
						// Trace: the challan financial-year text with colName "FYEAR" reaches this
						// assignment.
						result = true;
					}
				}
				else if (colName == "Section".ToUpper())
				{
					// This is the first challan test, and a section error grants SECTION only.
					result = true;
				}
			}
			// False unless exactly one branch above matched both the message and the column.
			return result;
		}
	}
}
