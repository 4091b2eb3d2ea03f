/*
 * Validates, verifies and sends stock orders for a horizontal order-entry control, and handles the
 * focus, colour, keyboard and splash behaviour around it. VerifyParam runs on the UI thread and
 * copies the form inputs into the shared _Ord* fields. bgwSendOrder_DoWork then checks the pincode
 * and, depending on _commandType, either asks the web order service to verify the order ("V") or
 * submits it ("S"). bgwSendOrder_RunWorkerCompleted reads the _dsSendOrder and _newOrderResult
 * fields that DoWork left behind to show a confirmation, an order number or an error. VerifyOrder
 * and SendOrder run the same checks and submission directly from arguments instead of form fields.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Windows.Forms;
using fenmeVan.Information;
using fenriVan.Common.NASDAQ.BIZ;
using FlatComboExample.NetFX;
using FlatNumericUpDownExample;
using FlatDateTimePickerExample;
using Hashtable = System.Collections.Hashtable;

namespace fenmeVan
{
	public partial class ucSendOrder_Horizontal : UserControl
	{
		/// <summary>
		/// Validates an order from its arguments, then asks the web order service to verify it.
		/// Local checks run in this order: account, trade permission, login mode, side, symbol,
		/// volume, price, trustee id. The first failure sets resultMessage and returns false
		/// without contacting the service. A true result means the server's result_code was 1. Any
		/// exception becomes a false result, with its message in resultMessage.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool VerifyOrder(string account, string symbol, string side, long volume, string price, int ttf, ref string resultMessage)
		{
            bool result;
            try
			{
				if (string.IsNullOrEmpty(account) || !ApplicationInfo.AccInfo.Items.ContainsKey(account))
				{
					resultMessage = "Invalid Account!";
					result = false;
				}
				else if (ApplicationInfo.AccInfo.IsAccCanTrade(account))
				{
					// Login mode "I" is rejected here and in VerifyParam before any other order
					// detail is examined.
					if (ApplicationInfo.UserLoginMode == "I")
					{
						resultMessage = "Invalid Login Type";
						result = false;
					}
					else if (string.IsNullOrEmpty(side) || (side != "B" && side != "S" && side != "H" && side != "C"))
					{
						resultMessage = "Invalid Side!.";
						result = false;
					}
					else
					{
						// A symbol counts as known only when the lookup returns an entry whose
						// Number is positive.
						Information.StockList.StockInformation stockInformation = ApplicationInfo.StockInfo[symbol];
						if (stockInformation == null || stockInformation.Number <= 0)
						{
							resultMessage = "Invalid Stock Symbol!.";
							result = false;
						}
						else if (volume <= 0L)
						{
							resultMessage = "Invalid Volume [More than Zero]!";
							result = false;
						}
						else if (this.IsValidPrice(price, false, null, ref resultMessage))
						{
							// Trustee id must be 0, 1 or 2; VerifyParam produces only 0 or 2,
							// depending on the NVDR checkbox.
							if (ttf >= 0 && ttf <= 2)
							{
								string data = string.Empty;
								// The two service calls take different packed parameter lists. The
								// IsSupportFreewill request omits the account and risk flag and
								// sends volume in the slot that the background worker fills with
								// the iceberg volume. Validity is fixed to DAY with no expiry date
								// here, unlike the form-driven path.
								if (ApplicationInfo.IsSupportFreewill)
                                {
                                    data = ApplicationInfo.WebOrderService.RetrieveInformation("verifyorderfw", telleRex.EncryptAES(ApplicationInfo.PackParameter(new string[]
									{
										symbol,
										side,
										volume.ToString(),
										price,
										volume.ToString(),
										"DAY",
										""
									}), ApplicationInfo.AESKEY, "GROUPOFFENRIVAN", 1, 2), ApplicationInfo.KEY_ID);
                                }
								else
								{
									data = ApplicationInfo.WebOrderService.RetrieveInformation("verifyorder", telleRex.EncryptAES(ApplicationInfo.PackParameter(new string[]
									{
										symbol,
										side,
										volume.ToString(),
										price,
										account,
										ApplicationInfo.IsRiskActive.ToString(),
										"DAY",
										""
									}), ApplicationInfo.AESKEY, "GROUPOFFENRIVAN", 1, 2), ApplicationInfo.KEY_ID);
								}
								
								// _dsSendOrder is one DataSet reused across calls and shared with
								// the background worker, so it is cleared before every parse to
								// drop any previous reply's rows.
								if (this._dsSendOrder == null)
								{
									this._dsSendOrder = new DataSet();
								}
								else
								{
									this._dsSendOrder.Clear();
								}
								MyDataHelper.StringToDataSet(data, this._dsSendOrder);
								// The reply must contain a verify_result table with at least one
								// row; only row 0 is read. A missing table or empty table reports
								// a generic error instead.
								if (this._dsSendOrder != null && this._dsSendOrder.Tables.Contains("verify_result") && this._dsSendOrder.Tables["verify_result"].Rows.Count > 0)
								{
									int num = Convert.ToInt32(this._dsSendOrder.Tables["verify_result"].Rows[0]["result_code"]);
									resultMessage = this._dsSendOrder.Tables["verify_result"].Rows[0]["result_message"].ToString();
									int num2 = 0;
									int.TryParse(this._dsSendOrder.Tables["verify_result"].Rows[0]["verify_code"].ToString(), out num2);
									result = num == 1;
									this._dsSendOrder.Clear();
								}
								else
								{
									resultMessage = "An error is detected.";
									result = false;
								}
							}
							else
							{
								resultMessage = "Invalid Trustee Id.";
								result = false;
							}
						}
						else
						{
							result = false;
						}
					}
				}
				else
				{
					resultMessage = account + " is not allowed to Buy / Sell.";
					result = false;
				}
			}
			catch (Exception ex)
			{
				resultMessage = ex.Message;
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Submits an order directly from arguments, with volume also passed as the public volume
		/// and DAY validity. It succeeds only when the returned OrderNo is positive. On success the
		/// number is returned through orderNumber and stored in _returnOrderNumberFromServer. On
		/// failure the server's message is prefixed with "Fail &gt;&gt; ". When IsSupportFreewill
		/// is set, a waiting form is shown before the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool SendOrder(string account, string symbol, string side, long volume, string price, int ttf, ref string resultMessage, ref string orderNumber)
		{
			bool result;
			try
			{
				if (ApplicationInfo.IsSupportFreewill)
				{
					this.ShowMessageInFormConfirm("Please wait for confirmation.", frmOrderFormConfirm.OpenStyle.WaitingForm);
				}
				this._newOrderResult = ApplicationInfo.SendNewOrder(account, symbol, side, volume, price, volume, "DAY", ttf, "", false, string.Empty, "");
				if (this._newOrderResult.OrderNo > 0L)
				{
					this._returnOrderNumberFromServer = this._newOrderResult.OrderNo;
					orderNumber = this._newOrderResult.OrderNo.ToString();
					// Only orders for the currently selected account are queued for auto-refresh.
					// The second argument is 3 for an order flagged IsFwOfflineOrder and 1
					// otherwise.
					if (account == ApplicationInfo.AccInfo.CurrentAccount)
					{
						ApplicationInfo.AddOrderNoToAutoRefreshList(this._newOrderResult.OrderNo.ToString(), this._newOrderResult.IsFwOfflineOrder ? 3 : 1);
					}
				}
				else
				{
					resultMessage = "Fail >> " + this._newOrderResult.ResultMessage;
					return false;
				}
				result = true;
			}
			catch (Exception ex)
			{
				resultMessage = ex.Message;
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Reads and checks the form inputs, storing them in the _Ord* fields that the background
		/// worker later sends. Every check that fails shows a message, usually focusing the
		/// offending control, and leaves _verifyParam false. _verifyParam becomes true only at the
		/// very end, once all fields are filled. When called off the UI thread, it re-runs itself
		/// on the UI thread through Invoke.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void VerifyParam()
		{
			if (base.InvokeRequired)
			{
				base.Invoke(new MethodInvoker(this.VerifyParam));
				return;
			}
			// _verifyParam is reset first so that any early return leaves it false.
			this._verifyParam = false;
			if (ApplicationInfo.AccInfo.IsAccCanTrade(ApplicationInfo.AccInfo.CurrentAccount))
			{
				this._OrdAutoStopLoss = false;
				this._OrdSymbol = this.cbStock.Text.ToUpper().Trim();
				// A checked NVDR box gives trustee id 2; otherwise the id is 0.
				if (this.chkNVDR.Checked)
				{
					this._OrdTtf = 2;
				}
				else
				{
					this._OrdTtf = 0;
				}
				this._OrdSide = (this._showSide);
				
				if (ApplicationInfo.UserLoginMode == "I")
				{
					this.ShowMessageInFormConfirm("Invalid Login Type", frmOrderFormConfirm.OpenStyle.ShowBox, null);
				}
				else
				{
					this._OrdIsDeposit = "";
					if (string.IsNullOrEmpty(this._OrdSide))
					{
						this.ShowMessageInFormConfirm("Invalid Side!.", frmOrderFormConfirm.OpenStyle.ShowBox, this.cbStock);
					}
					else if (string.IsNullOrEmpty(this._OrdSymbol))
					{
						this.ShowMessageInFormConfirm("Invalid Stock Symbol!.", frmOrderFormConfirm.OpenStyle.ShowBox, this.cbStock);
						this.cbStock.Focus();
					}
					else
					{
						this._OrdVolume = 0L;
						try
						{
							// Thousands separators are stripped before parsing, so "1,000" yields
							// 1000. Text that doesn't parse lands in the catch below and shows
							// "Invalid volume."
							this._OrdVolume = Convert.ToInt64(this.nudVolume.Text.Replace(",", ""));
							if (this._OrdVolume <= 0L)
							{
								this.ShowMessageInFormConfirm("Invalid Volume [More than Zero]!", frmOrderFormConfirm.OpenStyle.ShowBox, this.nudVolume);
								return;
							}
						}
						catch
						{
							this._OrdVolume = 0L;
							this.ShowMessageInFormConfirm("Invalid volume.", frmOrderFormConfirm.OpenStyle.ShowBox, this.nudVolume);
							return;
						}
						string empty = string.Empty;
						// For a Limit condition the numeric price box is validated and used; for
						// any other condition the combo text itself, such as a market keyword,
						// becomes the price string.
						if ((this.cbPriceCondition).Text == "Limit")
						{
							if (!this.IsValidPrice(this.nudPrice.Text, true, this.nudPrice, ref empty))
							{
								return;
							}
							this._OrdPrice = this.nudPrice.Text.ToUpper().Trim();
						}
						else
						{
							this._OrdPrice = (this.cbPriceCondition).Text;
						}
						if (this._OrdTtf < 0 || this._OrdTtf > 2)
						{
							this.ShowMessageInFormConfirm("Invalid Trustee Id.", frmOrderFormConfirm.OpenStyle.ShowBox, null);
						}
						else
						{
							this._OrdPubVol = 0L;
							try
							{
								// The iceberg (public) volume must parse and may not exceed the
								// total volume. For example, 500 against a total of 300 is
								// rejected.
								this._OrdPubVol = Convert.ToInt64(tbIceberg.Text.Replace(",", ""));
								if (_OrdPubVol > _OrdVolume) {
									this.ShowMessageInFormConfirm("Iceberg Volume is Greater than Volume", frmOrderFormConfirm.OpenStyle.ShowBox, this.nudVolume);
									return;
                                }
							}
							catch
							{
								this._OrdPubVol = 0L;
								this.ShowMessageInFormConfirm("Invalid Iceberg volume", frmOrderFormConfirm.OpenStyle.ShowBox, this.tbIceberg);
								return;
							}
							this._OrdCondition = this.cbValidity.Text.Trim();
							this._OrdExpireDate = string.Empty;
							string ordCondition = this._OrdCondition;
							// DATE validity turns the picker's year, month and day (time dropped)
							// into an eight-digit yyyyMMdd string using en-US formatting. Any
							// condition other than DATE, DAY, CANCEL, IOC or FOK is rejected.
							if (ordCondition == "DATE")
							{
								DateTime d = new DateTime(this.dtpValidityDate.Value.Year, this.dtpValidityDate.Value.Month, this.dtpValidityDate.Value.Day);
								if (d != DateTime.MinValue)
								{
									this._OrdExpireDate = d.ToString("yyyyMMdd", new CultureInfo("en-US"));
								}
							}
							else if (ordCondition != "DAY" && ordCondition != "CANCEL" && ordCondition != "IOC" && ordCondition != "FOK")
							{
								this.ShowMessageInFormConfirm("Invalid Condition!", frmOrderFormConfirm.OpenStyle.ShowBox, this.cbValidity);
								return;
							}
							if (string.IsNullOrEmpty(ApplicationInfo.AccInfo.CurrentAccount))
							{
								this.ShowMessageInFormConfirm("Invalid Account!", frmOrderFormConfirm.OpenStyle.ShowBox, null);
								return;
							}
							// The repeat counter is reset before the flag is raised, so the times
							// suffix in the confirmation text depends on _currTimes + 1 <=
							// _OrdTimes.
							this._OrdTimes = 0;
							this._verifyParam = true;
						}
					}
				}
			}
			else
			{
				this.ShowMessageInFormConfirm(ApplicationInfo.AccInfo.CurrentAccount + " is not allowed to Buy / Sell.", frmOrderFormConfirm.OpenStyle.ShowBox, null);
			}
		}

		/// <summary>
		/// Background work that checks the pincode and then verifies or sends the order built by
		/// VerifyParam. Results go to shared fields rather than e.Result, which is left null:
		/// _verifyResultStr_Pin, ApplicationInfo.VerifyResultPincode, _verifyResult, _dsSendOrder
		/// and _newOrderResult. RunWorkerCompleted reads those fields afterwards. Only equity
		/// accounts do any work here.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void bgwSendOrder_DoWork(object sender, DoWorkEventArgs e)
		{
			e.Result = null;
			if (ApplicationInfo.IsEquityAccount)
			{
				try
				{
					this._verifyResultStr_Pin = string.Empty;
					ApplicationInfo.VerifyResultPincode = false;
					string text = this.tbPincode.Text.Trim();
					// An empty pincode returns at once with VerifyResultPincode still false, so
					// the completion handler shows "Pincode is empty!!!" from
					// _verifyResultStr_Pin.
					if (text == string.Empty)
					{
						this._verifyResultStr_Pin = "Pincode is empty!!!";
						return;
					}
					else
					{
						// Once the wrong-pincode count reaches the retry maximum, VerifyPincode is
						// not called. VerifyResultPincode stays false, and the completion handler
						// then reports a timeout or a lock.
						if (ApplicationInfo.UserPincodeWrongCount < ApplicationInfo.UserMaxRetryPincode)
						{
							this.ShowSplash(true, "Check Pincode.", false);
							ApplicationInfo.VerifyResultPincode = ApplicationInfo.VerifyPincode(text, ref this._verifyResultStr_Pin);
							this.ShowSplash(false, "", false);
						}
					}
				}
				catch (Exception ex)
				{
					this.ShowSplash(false, "", false);
					this.ShowError("CheckPin", ex);
					this._verifyResultStr_Pin = ex.Message;
				}
				// _verifyResult is set true only after the service call finishes without an
				// exception. The completion handler does nothing further while it stays false.
				this._verifyResult = false;
				if (ApplicationInfo.VerifyResultPincode)
				{
					if (this._commandType == "V")
					{
						try
						{
							this.ShowSplash(true, "Verify New Order...", false);
							string data = string.Empty;
							// Same two request shapes as VerifyOrder, but built from the _Ord*
							// fields, including the real iceberg volume, validity condition and
							// expiry date.
							if (ApplicationInfo.IsSupportFreewill)
                            {
								data = ApplicationInfo.WebOrderService.RetrieveInformation("verifyorderfw", telleRex.EncryptAES(ApplicationInfo.PackParameter(new string[]
								{
									this._OrdSymbol,
									this._OrdSide,
									this._OrdVolume.ToString(),
									this._OrdPrice,
									this._OrdPubVol.ToString(),
									this._OrdCondition,
									this._OrdExpireDate
								}), ApplicationInfo.AESKEY, "GROUPOFFENRIVAN", 1, 2), ApplicationInfo.KEY_ID);
							}
							else
							{
								data = ApplicationInfo.WebOrderService.RetrieveInformation("verifyorder", telleRex.EncryptAES(ApplicationInfo.PackParameter(new string[]
								{
									this._OrdSymbol,
									this._OrdSide,
									this._OrdVolume.ToString(),
									this._OrdPrice,
									ApplicationInfo.AccInfo.CurrentAccount,
									ApplicationInfo.IsRiskActive.ToString(),
									this._OrdCondition,
									this._OrdExpireDate
								}), ApplicationInfo.AESKEY, "GROUPOFFENRIVAN", 1, 2), ApplicationInfo.KEY_ID);
							}
							if (this._dsSendOrder == null)
							{
								this._dsSendOrder = new DataSet();
							}
							else
							{
								this._dsSendOrder.Clear();
							}
							MyDataHelper.StringToDataSet(data, this._dsSendOrder);
							this._verifyResult = true;
						}
						catch (Exception ex2)
						{
                            this.ShowMessageInFormConfirm(ex2.Message, frmOrderFormConfirm.OpenStyle.ShowBox, null);
						}
						this.ShowSplash(false, "", false);
					}
					else if (this._commandType == "S")
					{
						try
						{
							this.ShowSplash(true, "Sending New Order...", false);
							if (ApplicationInfo.IsSupportFreewill)
							{
								
								this.ShowMessageInFormConfirm("Please wait for confirmation.", frmOrderFormConfirm.OpenStyle.WaitingForm);
							}
							// The submission uses the current account and every captured field,
							// including the iceberg volume, trustee id and expiry date. The reply
							// is kept in _newOrderResult for the completion handler.
							this._newOrderResult = ApplicationInfo.SendNewOrder(ApplicationInfo.AccInfo.CurrentAccount, this._OrdSymbol, this._OrdSide, this._OrdVolume, this._OrdPrice, this._OrdPubVol, this._OrdCondition, this._OrdTtf, this._OrdIsDeposit, this._OrdAutoStopLoss, string.Empty, this._OrdExpireDate);
							this._verifyResult = true;
						}
						catch (Exception ex3)
						{
                            this.ShowMessageInFormConfirm("SendNewOrder:" + ex3.Message, frmOrderFormConfirm.OpenStyle.ShowBox, null);
						}
						this.ShowSplash(false, "", false);
					}
				}
			}
		}

		/// <summary>
		/// Runs after the background work and turns its shared-field results into UI feedback. A
		/// passed pincode leads to a confirmation ("V") or an order number ("S"). A failed pincode
		/// leads to a retry prompt, a timeout message or a lock message. It does nothing when the
		/// worker raised an error or the account isn't an equity account.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void bgwSendOrder_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			if (e.Error == null && ApplicationInfo.IsEquityAccount)
			{
				if (ApplicationInfo.VerifyResultPincode)
				{
					// A false _verifyResult means the worker's call threw and the worker has
					// already shown that message.
					if (!this._verifyResult)
					{
						return;
					}
					if (this._commandType == "V")
					{
						try
						{
							if (this._dsSendOrder != null && this._dsSendOrder.Tables.Contains("verify_result") && this._dsSendOrder.Tables["verify_result"].Rows.Count > 0)
							{
								int num = Convert.ToInt32(this._dsSendOrder.Tables["verify_result"].Rows[0]["result_code"]);
								string str = this._dsSendOrder.Tables["verify_result"].Rows[0]["result_message"].ToString();
								int num2 = 0;
								int.TryParse(this._dsSendOrder.Tables["verify_result"].Rows[0]["verify_code"].ToString(), out num2);
								if (num == 1)
								{
									Information.StockList.StockInformation stockInformation = ApplicationInfo.StockInfo[this._OrdSymbol];
									// Builds the confirmation text from the account, side name,
									// symbol, optional deposit tag, formatted volume, price,
									// trustee id when non-zero, and the estimated total from
									// CalculateValue.
									this._retOrderMessage = "Account : " + ApplicationInfo.AccInfo.CurrentAccount + "\n" + Utilities.GetOrderSideName(this._OrdSide) + " : ‘" + this._OrdSymbol + "’" + ((this._OrdIsDeposit == "D") ? "  (Deposit)" : "") + "\nVolume : " + FormatUtil.VolumeFormat(this._OrdVolume, true) + "\nPrice : " + this._OrdPrice + ((this._OrdTtf != 0) ? (" ,Trustee Id " + this._OrdTtf.ToString()) : "") + "\nTotal Amount :  " + this.CalculateValue(this._OrdVolume, this._OrdPrice, this._OrdSide, stockInformation) + "   (Commission and VAT not included)";
									// The confirm form also receives the verify_result row's oss
									// column.
									this.ShowOrderFormConfirm("Confirm to send?" + ((this._currTimes + 1 <= this._OrdTimes) ? (" *** Times : " + this._currTimes.ToString() + "/" + this._OrdTimes.ToString()) : ""), this._retOrderMessage, this._dsSendOrder.Tables["verify_result"].Rows[0]["oss"].ToString());
								}
								else
								{
									this._objLastActive = this.nudPrice;
									this.ShowMessageInFormConfirm(str, frmOrderFormConfirm.OpenStyle.ShowBox, null);
								}
								this._dsSendOrder.Clear();
							}
							else
							{
								this.ShowMessageInFormConfirm("An error is detected.", frmOrderFormConfirm.OpenStyle.ShowBox, null);
								this.DoClear();
							}
						}
						catch (Exception ex)
						{
                            this.ShowMessageInFormConfirm(ex.Message, frmOrderFormConfirm.OpenStyle.ShowBox, null);
						}
					}
					else if (this._commandType == "S")
					{
						try
						{
							// A positive OrderNo means the order was accepted. The splash then
							// shows a reference number when IsSupportFreewill is set and an order
							// number otherwise, and closes itself automatically.
							if (this._newOrderResult.OrderNo > 0L)
							{
								this._returnOrderNumberFromServer = this._newOrderResult.OrderNo;
								if (ApplicationInfo.IsSupportFreewill)
								{
									this.ShowSplash(true, "New Order Reference no. " + this._newOrderResult.OrderNo.ToString(), true);
								}
								else
								{
									this.ShowSplash(true, "New Order Number " + this._newOrderResult.OrderNo.ToString(), true);
								}
								ApplicationInfo.AddOrderNoToAutoRefreshList(this._newOrderResult.OrderNo.ToString(), this._newOrderResult.IsFwOfflineOrder ? 3 : 1);
							}
							else
							{
								this.ShowMessageInFormConfirm("Fail >> " + this._newOrderResult.ResultMessage, frmOrderFormConfirm.OpenStyle.ShowBox, null);
							}
							// Whether the send succeeded or failed, the form is cleared and focus
							// returns to the stock box with its text selected for the next order.
							this.DoClear();
							this.cbStock.Focus();
							this.cbStock.SelectAll();
						}
						catch (Exception ex2)
						{
                            this.ShowMessageInFormConfirm("SendNewOrder:" + ex2.Message, frmOrderFormConfirm.OpenStyle.ShowBox, null);
						}
					}
				}
				else
				{
					// A pincode that failed while retries remain shows the verification message
					// and refocuses the pincode box. Once retries are used up, the message depends
					// on whether the result string equals PINCODE_TIMEOUT.
					int userPincodeWrongCount = ApplicationInfo.UserPincodeWrongCount;
					if (userPincodeWrongCount < ApplicationInfo.UserMaxRetryPincode)
					{
						this.ShowMessageInFormConfirm(this._verifyResultStr_Pin, frmOrderFormConfirm.OpenStyle.ShowBox, this.tbPincode);
						this.tbPincode.Focus();
					}
					else if (this._verifyResultStr_Pin == ApplicationInfo.PINCODE_TIMEOUT)
					{
						this.ShowMessageInFormConfirm("*** Pincode timeout. ***\nPlease entry again!", frmOrderFormConfirm.OpenStyle.ShowBox, this.tbPincode);
					}
					else
					{
						this.ShowMessageInFormConfirm("*** Pincode Locked. ***\nPlease logout and login again!", frmOrderFormConfirm.OpenStyle.ShowBox, null);
					}
				}
			}
		}

		/// <summary>
		/// Estimates an order's value as volume times a unit price and formats it with
		/// FormatUtil.PriceFormat. Market keywords (ATO, ATC, MP, MO, ML) use the stock's ceiling
		/// price for sides B and C and its floor price for S and H. An unknown stock gives an empty
		/// string.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private string CalculateValue(long volume, string price, string side, Information.StockList.StockInformation stockInfo)
		{
			string result = string.Empty;
			decimal d;
			d = default(decimal);
			try
			{
				if (stockInfo != null && stockInfo.Number > 0)
				{
					if (price == "ATO" || price == "ATC" || price == "MP" || price == "MO" || price == "ML")
					{
						if (side == "B" || side == "C")
						{
							d = stockInfo.Ceiling;
						}
						else if (side == "S" || side == "H")
						{
							d = stockInfo.Floor;
						}
					}
					else
					{
						// A numeric price is parsed directly. For example, volume 200 with price
						// "12.50" gives 2500. If parsing fails, d becomes 0 and the formatted
						// total is zero.
						decimal.TryParse(price, out d);
					}
					result = FormatUtil.PriceFormat(volume * d, 2, "");
				}
			}
			catch (Exception ex)
			{
				this.ShowError("CalculateValue", ex);
			}
			return result;
		}

		/// <summary>
		/// Stores the selected side in _showSide for equity accounts or in _showSideTFEX otherwise.
		/// For equity accounts it also sets the side text and tints the panel and send button:
		/// green for B, red for S, purple for H, teal for C and dark grey for anything else.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool SetColorBySide(string side)
		{
			if (base.InvokeRequired)
			{
				// The bool return lets the call be marshalled through Invoke with a delegate that
				// returns a value; the result is true unless Invoke itself throws.
				return (bool)base.Invoke(new ucSendOrder_Horizontal.SetColorBySideCallBack(this.SetColorBySide), new object[]
				{
					side
				});
			}
			try
			{
				if (ApplicationInfo.IsEquityAccount)
				{
					this._showSide = side;
				}
				else
				{
					this._showSideTFEX = side;
				}
				if (ApplicationInfo.IsEquityAccount)
				{
					this.cbSide.Text = Utilities.GetOrderSideName(this._showSide);
					if (this._showSide == "B")
					{
						this.panelEquity.BackColor = Color.FromArgb(30, 103, 23);
						this.btnSend.BackColor = Color.FromArgb(46, 156, 37);
					}
					else if (this._showSide == "S")
					{
						this.panelEquity.BackColor = Color.FromArgb(152, 26, 26);
						this.btnSend.BackColor = Color.FromArgb(203, 33, 33);
					}
					else if (this._showSide == "H")
					{
						this.panelEquity.BackColor = Color.FromArgb(160, 57, 163);
						this.btnSend.BackColor = Color.FromArgb(200, 72, 203);
					}
					else if (this._showSide == "C")
					{
						this.panelEquity.BackColor = Color.FromArgb(24, 103, 113);
						this.btnSend.BackColor = Color.FromArgb(39, 155, 171);
					}
					else
					{
						this.panelEquity.BackColor = Color.FromArgb(20, 20, 20);
						this.btnSend.BackColor = Color.FromArgb(45, 45, 45);
					}
				}
			}
			catch (Exception ex)
			{
				this.ShowError("SetColorBySide", ex);
			}
			return true;
		}

		/// <summary>
		/// Highlights a control yellow on black when it gets focus. Type checks use exact equality,
		/// so a subclass of TextBox or FlatNumericUpDown gets only the generic colours.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void controlOrder_Enter(object sender, EventArgs e)
		{
			try
			{
				((Control)sender).BackColor = Color.Yellow;
				((Control)sender).ForeColor = Color.Black;
				if (sender.GetType() == typeof(TextBox))
				{
					((TextBox)sender).SelectAll();
					// Clears the "Iceberg" placeholder text when the iceberg box is entered.
					if (sender == this.tbIceberg && ((Control)sender).Text == "Iceberg")
					{
						((Control)sender).Text = "";
					}
				}
				else if (sender.GetType() == typeof(FlatNumericUpDown))
				{
					((FlatNumericUpDown)sender).ArrowColor = Color.Black;
					// Entering a price box that holds zero also resets oldPriceValue to zero.
					if (sender == this.nudPrice && ((FlatNumericUpDown)sender).Value == 0m)
					{
						this.oldPriceValue = default(decimal);
					}
				}
				else if (sender.GetType() == typeof(FlatDateTimePicker))
				{
					((FlatDateTimePicker)sender).BackgroundColor = Color.Yellow;
					((FlatDateTimePicker)sender).FontColor = Color.Black;
				}
			}
			catch (Exception ex)
			{
				this.ShowError("controlOrder_Enter", ex);
			}
		}

		/// <summary>
		/// Restores the dark theme when a control loses focus: transparent for checkboxes, grey
		/// (45, 45, 45) for the others, with white text. The numeric box's arrow colour and the
		/// date picker's own colour properties are reset as well.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void controlOrder_Leave(object sender, EventArgs e)
		{
			try
			{
				if (sender.GetType() == typeof(CheckBox))
				{
					((Control)sender).BackColor = Color.Transparent;
					((Control)sender).ForeColor = Color.White;
				}
				else if (sender.GetType() == typeof(ComboBox))
				{
					((Control)sender).BackColor = Color.FromArgb(45, 45, 45);
					((Control)sender).ForeColor = Color.White;
				}
				else if (sender.GetType() == typeof(FlatComboBox))
				{
					((Control)sender).BackColor = Color.FromArgb(45, 45, 45);
					((Control)sender).ForeColor = Color.White;
				}
				else if (sender.GetType() == typeof(FlatNumericUpDown))
				{
					((FlatNumericUpDown)sender).BackColor = Color.FromArgb(45, 45, 45);
					((FlatNumericUpDown)sender).ForeColor = Color.White;
					((FlatNumericUpDown)sender).ArrowColor = Color.LightGray;
				}
				else if (sender.GetType() == typeof(FlatDateTimePicker))
				{
					((FlatDateTimePicker)sender).BackgroundColor = Color.FromArgb(45, 45, 45);
					((FlatDateTimePicker)sender).FontColor = Color.White;
				}
				else
				{
					((Control)sender).BackColor = Color.FromArgb(45, 45, 45);
					// A blank iceberg box keeps whatever foreground colour it already had; only
					// non-blank text is set to white.
					if (sender == this.tbIceberg)
					{
						if (!string.IsNullOrWhiteSpace(this.tbIceberg.Text))
						{
							this.tbIceberg.ForeColor = Color.White;
						}
					}
					else
					{
						((Control)sender).ForeColor = Color.White;
					}
				}
			}
			catch (Exception ex)
			{
				this.ShowError("controlOrder_Leave", ex);
			}
		}

		/// <summary>
		/// Sets ActiveControl after a stock or account change; any exception is logged through
		/// ShowError rather than thrown.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void SetActiveControl(ucSendOrder_Horizontal.ActiveEvent activeEvent)
		{
			try
			{
				switch (activeEvent)
				{
				case ucSendOrder_Horizontal.ActiveEvent.StockChange:
					base.ActiveControl = this.nudVolume;
					break;
				case ucSendOrder_Horizontal.ActiveEvent.AccountChange:
					base.ActiveControl = this.cbAccount;
					break;
				}
				base.ActiveControl = this.nudVolume;
			}
			catch (Exception ex)
			{
				this.ShowError("SetActiveControl", ex);
			}
		}

		/// <summary>
		/// Looks up the symbol and, when it is known (Number &gt; 0), loads it into the form. This
		/// resets NVDR, sets DAY validity, blanks the price and makes the volume step equal to the
		/// board lot. It runs on the UI thread through Invoke when needed.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public void SetCurrentSymbol(string symbol)
		{
			if (base.InvokeRequired)
			{
				base.Invoke(new ucSendOrder_Horizontal.SetCurrentSymbolCallBack(this.SetCurrentSymbol), new object[]
				{
					symbol
				});
				return;
			}
			this._stockInfo = ApplicationInfo.StockInfo[symbol];
			if (this._stockInfo.Number > 0)
			{
				this.cbStock.Text = this._stockInfo.Symbol;
				this.chkNVDR.Checked = false;
				this.cbValidity.Text = "DAY";
				this.nudPrice.Text = string.Empty;
				this.nudVolume.Increment = this._stockInfo.BoardLot;
			}
			// Credit loading starts only after the control is initialised. The stock-changed event
			// fires with the combo's current text even when the lookup found nothing.
			if (this._isInit)
			{
				this.StartTimerLoadCredit();
			}
			if (this.OnStockChangedEvent != null)
			{
				this.OnStockChangedEvent(this.cbStock.Text.Trim());
			}
		}

		/// <summary>
		/// Keyboard handling for the volume box. Left moves back to NVDR or stock, Up and Down step
		/// by the board lot, and Right or Enter move to the price only when the volume is positive.
		/// Every handled key is suppressed so the box itself doesn't act on it.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void tbVolume_KeyDown(object sender, KeyEventArgs e)
		{
			try
			{
				switch (e.KeyCode)
				{
				case Keys.Left:
					if (this.chkNVDR.Visible)
					{
						this.chkNVDR.Focus();
					}
					else
					{
						this.cbStock.Focus();
					}
					e.SuppressKeyPress = true;
					break;
				case Keys.Up:
				{
					long num;
					// Unparseable text leaves num at 0, so Up from an empty box with a board lot
					// of 100 gives 100, and from "1,000" gives 1,100.
					long.TryParse(this.nudVolume.Text.Replace(",", ""), out num);
					num += ((this._stockInfo != null) ? this._stockInfo.BoardLot : 0);
					this.nudVolume.Text = Utilities.VolumeFormat(num, true);
					this.nudVolume.Select(0, this.nudVolume.Text.Length);
					e.SuppressKeyPress = true;
					break;
				}
				case Keys.Right:
				case Keys.Return:
				{
					long num;
					long.TryParse(this.nudVolume.Text.Replace(",", ""), out num);
					if (num > 0L)
					{
						this.nudPrice.Focus();
					}
					else
					{
						this.nudVolume.Select(0, this.nudVolume.Text.Length);
					}
					e.SuppressKeyPress = true;
					break;
				}
				case Keys.Down:
				{
					long num;
					long.TryParse(this.nudVolume.Text.Replace(",", ""), out num);
					// Down applies only when the result stays positive. With a board lot of 100,
					// 100 does not drop to 0; the box keeps 100.
					num -= ((this._stockInfo != null) ? this._stockInfo.BoardLot : 0);
					if (num > 0L)
					{
						this.nudVolume.Text = Utilities.VolumeFormat(num, true);
						this.nudVolume.Select(0, this.nudVolume.Text.Length);
					}
					e.SuppressKeyPress = true;
					break;
				}
				}
			}
			catch (Exception ex)
			{
				this.ShowError("tbVolume_KeyDown", ex);
			}
		}

		/// <summary>
		/// Checks a price string and returns true for ATO, ATC, MO or ML, or for a number with no
		/// more than two decimals. With IsShowMessage set, a failure also opens a message box
		/// focused on control. The failure text always goes into resultMessage.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private bool IsValidPrice(string price, bool IsShowMessage, Control control, ref string resultMessage)
		{
			bool result;
			try
			{
				if (price == "ATO" || price == "ATC" || price == "MO" || price == "ML")
				{
					result = true;
				}
				else if (FormatUtil.Isnumeric(price))
				{
					// Decimal places are counted after the first '.'. "12" and "12.50" pass, while
					// "12.505" fails. "12.5" fails unless BrokerId is 11, which accepts a single
					// decimal.
					int num = price.IndexOf('.');
					if (num > -1)
					{
						string val = price.Substring(num + 1);
						if (val.Length < 2)
						{
							if (ApplicationInfo.BrokerId != 11)
							{
								if (IsShowMessage)
								{
									this.ShowMessageInFormConfirm("Invalid price format [2 digits]!.", frmOrderFormConfirm.OpenStyle.ShowBox, control);
								}
								resultMessage = "Invalid price format [2 digits]!.";
								return false;
							}
						}
						else if (val.Length > 2)
						{
							if (IsShowMessage)
							{
								this.ShowMessageInFormConfirm("Invalid price format [2 digits]!.", frmOrderFormConfirm.OpenStyle.ShowBox, control);
							}
							resultMessage = "Invalid price format [2 digits]!.";
							return false;
						}
					}
					result = true;
				}
				else
				{
					if (IsShowMessage)
					{
						this.ShowMessageInFormConfirm("Invalid price.", frmOrderFormConfirm.OpenStyle.ShowBox, control);
					}
					resultMessage = "Invalid price.";
					result = false;
				}
			}
			catch (Exception ex)
			{
				this.ShowError("IsValidPrice", ex);
                result = true;
			}
			return result;
		}

		/// <summary>
		/// Reports an exception to ExceptionManager with the control name and function name, then
		/// raises OnMsgLogEvent with a one-line "name:function:message" text when a handler is
		/// attached.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ShowError(string functionName, Exception ex)
		{
			ExceptionManager.Show(new ErrorItem(DateTime.Now, this.Name, functionName, ex.Message, ex.ToString()));
			if (this.OnMsgLogEvent != null)
			{
				this.OnMsgLogEvent(this.Name + ":" + functionName + ":" + ex.Message);
			}
		}

		/// <summary>
		/// Shows or hides the lbLoading label as an in-control splash, marshalling to the UI thread
		/// when needed. It does nothing unless SuuportSplash is "Y".
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		private void ShowSplash(bool visible, string message, bool isAutoClose)
		{
			if (base.InvokeRequired)
			{
				base.Invoke(new ucSendOrder_Horizontal.ShowSplashCallBack(this.ShowSplash), new object[]
				{
					visible,
					message,
					isAutoClose
				});
				return;
			}
			if (ApplicationInfo.SuuportSplash == "Y")
			{
				try
				{
					if (visible)
					{
						this.lbLoading.Text = message;
						// Centres the label within the control each time it is shown, so a message
						// of any length stays in the middle.
						this.lbLoading.Left = (base.Width - this.lbLoading.Width) / 2;
						this.lbLoading.Top = (base.Height - this.lbLoading.Height) / 2;
						this.lbLoading.Visible = true;
						this.lbLoading.BringToFront();
						if (isAutoClose)
						{
							if (this.tmCloseSplash == null)
							{
								this.tmCloseSplash = new Timer();
								this.tmCloseSplash.Interval = 500;
								this.tmCloseSplash.Tick += new EventHandler(this.tmCloseSplash_Tick);
							}
							// The 500 ms close timer is created once and reused. Turning it off
							// and on restarts the interval, so each auto-close splash gets a full
							// half second before tmCloseSplash_Tick runs.
							this.tmCloseSplash.Enabled = false;
							this.tmCloseSplash.Enabled = true;
						}
					}
					else
					{
						this.lbLoading.Visible = false;
					}
				}
				catch (Exception ex)
				{
					this.ShowError("ShowSplash", ex);
				}
			}
		}
	}
}
