/*
 * Creates calendar appointments in other staff mailboxes from the loaded year data: term weeks,
 * cycle days, events and timetable sessions. Each Make method first checks
 * UserCannotMakeAppointment, clears any pending batch, builds a clsACalAppointment for each row
 * and passes it to EWS, then submits the batch and writes a summary. A loop stops when EWS reports
 * an exception needing a return, when the evaluation limit message comes back, or when the cancel
 * flag is set. Feedback goes through UpdateOnScreenFeedbackAndLog to a label and a summary box, so
 * the hosting form must set both controls before any Make method runs. The remaining helpers show
 * licence and evaluation messages against a limit of 50 and register category names on the manager
 * dataset.
 */
using System;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using CyviTia.ACalWinFormLib.Classes;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Forms;
using CyviTia.AddinUtils;

namespace CyviTia.ACalWinFormLib.Logic
{
	/// <summary>
	/// All state here is static, so flags, controls and the template body left by one wizard run
	/// remain in place for the next run.
	/// </summary>
	public static class MMC
	{
		/// <summary>
		/// Read by every appointment loop, either directly or through UserCannotMakeAppointment.
		/// Once it is true, each Make method returns at its next check. Only the CancelMmcWizard
		/// setter changes it.
		/// </summary>
		private static bool cancelMMCWizard;
		private static string connectedTo;
		private static Label oneLineFeedbackLabel;
		private static bool skipToNextSelectedStaff;
		private static TextBox summaryTextBox;

		public enum ActionMode
		{
			Create,
			UpdateTT,
			Delete,
			SendDataToSetUpTimetable,
			SendDataToColleague
		}

		/// <summary>
		/// Read only by MakeTimetableAppointmentsInExchange. With Create, sessions without a
		/// subject are skipped. With UpdateTT, rows whose UpdateAction is "None" are skipped.
		/// </summary>
		public static ActionMode SelectedActionMode = ActionMode.Create;

		/// <summary>
		/// Set by SetTemplateBodyIfRequired and copied into each timetable appointment body. When
		/// templates are off it keeps its earlier value, which is empty until a template has been
		/// loaded.
		/// </summary>
		internal static string templateBody = string.Empty;

		internal static bool CancelMmcWizard
		{
			get
			{
				return cancelMMCWizard;
			}
			set
			{
				cancelMMCWizard = value;
			}
		}

        internal static string ConnectedTo
		{
			get
			{
				return connectedTo;
			}
		}

        /// <summary>
        /// Write-only. It must be assigned before any UpdateOnScreenFeedbackAndLog call that passes
        /// oneLineFeedback as true, because that call writes to the label's Text.
        /// </summary>
        internal static Label OneLineFeedbackLabel
		{
			set {oneLineFeedbackLabel = value;}
		}

		public static bool SkipToNextSelectedStaff
		{
			get
			{
				return skipToNextSelectedStaff;
			}
			set
			{
				skipToNextSelectedStaff = value;
			}
		}

        /// <summary>
        /// Write-only. It must be assigned before any feedback call that passes addToSummary as
        /// true, because AddTextToSummaryBox appends to this control.
        /// </summary>
        internal static TextBox SummaryTextBox
		{
			set {summaryTextBox = value;}
		}

		/// <summary>
		/// Creates the shared action log if it does not exist yet, so the append below cannot run
		/// against a null builder. The evaluation notice appears before the form, and the form
		/// title ends with the display name of the selected year.
		/// </summary>
		public static void RunCreateAppointmentsWizard(bool isLicenced, string licenceMessage)
		{
			if (ACalRef.ActionLog == null)
			{
				ACalRef.ActionLog = new StringBuilder();
			}
			ACalRef.ActionLog.AppendLine("In ExchangeMenuManager.RunCreateAppointmentsWizard");

			ShowEvaluationMessageIfNeeded();
			ShowForm(ACalStrings.CreateInManyCalendarString + " " + ACalData.YearsDataset.SelectedYearDisplayName());
		}

		public static void RunDeleteAppointmentsWizard()
		{
			ShowForm(ACalStrings.DeleteFromManyCalendarsString);
		}

		/// <summary>
		/// A dialog blocks until the form closes, while Show returns at once and leaves the form
		/// running. Only exceptions raised while showing go to ErrorHandler, because the form is
		/// constructed outside the try.
		/// </summary>
		internal static void ShowForm(string action)
		{
			frmManageMultipleCalendars form = new frmManageMultipleCalendars();
			try
			{
				if (ACalRef.ShowManagingManyCalendarWizardAsDialog)
				{
					form.ShowDialog();
				}
				else
				{
					form.Show();
				}
			}
			catch (Exception ex)
			{
				ErrorHandler.Handle(ex);
			}
		}

		/// <summary>
		/// Makes one all-day appointment per Weeks row in the current mailbox. The cancel flag is
		/// checked again on every week, so a cancel set between weeks stops the loop after its
		/// message has been shown.
		/// </summary>
		internal static void MakeTermDatesAppointmentsInExchange()
		{
			if (UserCannotMakeAppointment())
			{
				return;
			}
			string message;
			string termWord = ACalData.BasicData.Settings[0].TermTerm;
			// The flag is set to true only after the first check has passed, so that check uses
			// the value left by earlier work. SendTermDatesSummarytoFeedback reads the flag again
			// at the end.
			EWS.UserHasValidMailbox = true;

			int weeksTotal = ACalData.BasicData.Weeks.Count;
			int weekNumber = 1;

			// Clearing here keeps appointments queued by an earlier run out of this mailbox's
			// batch.
			if (EWS.UsingBatchMode)
			{
				EWS.ClearBatchedAppointments();
			}

			UpdateOnScreenFeedbackAndLog("Creating " + ACalData.BasicData.Weeks.Count + " " + ACalData.BasicData.Settings[0].TermTerm + " dates for " + EWS.CurrentMailbox, true, true, true);

			foreach (ACalDataset.WeeksRow wk in ACalData.BasicData.Weeks)
			{
				// Shows the cancel box before UserCannotMakeAppointment sees the same flag and
				// returns, so the user learns which week was next.
				ShowMessageForCancelationOfTermDatesIfNecessay(termWord, weeksTotal, weekNumber);
				if (UserCannotMakeAppointment())
				{
					return;
				}

				UpdateOnScreenFeedbackAndLog(termWord.Trim() + " appointments for " + EWS.CurrentMailbox + " " + weekNumber + " of " + weeksTotal, true, false, false);
				message = EWS.CreateAppointmentWithExchangeOrAddToBatch(CreateWeekAppointmentObjectFrom(ACalCategories.TermDatesCategoryName(), wk));
				if (EWS.ExceptionRequiresReturn())
				{
					return;
				}

				// The counter advances before the limit check, so the feedback for the next week
				// reads, for example, 3 of 10 after two weeks.
				weekNumber++;
				if (message == ACalStrings.MmcEvalLimitReached)
				{
					return;
				}
			}
			// Reached only when the loop ends without an early return. A return from inside the
			// loop skips both the submit and the summary.
			EWS.SubmitBatch();
			SendTermDatesSummarytoFeedback(termWord);
			return;
		}

		/// <summary>
		/// Builds an all-day entry spanning the week's start and end dates, with the week name as
		/// subject. Times stay at DateTime.MinValue, with no reminder, location or body.
		/// </summary>
		private static clsACalAppointment CreateWeekAppointmentObjectFrom(string strCategory, ACalDataset.WeeksRow wk)
		{
			return new clsACalAppointment {StartDate = wk.StartDate, EndDate = wk.EndDate, Subject = wk.Name, Category = strCategory, AllDay = true, StartTime = DateTime.MinValue, EndTime = DateTime.MinValue, Location = string.Empty, ReminderMinutes = 0, Body = string.Empty};
		}

		private static void ShowMessageForCancelationOfTermDatesIfNecessay(string termWord, int termsTotal, int termsCounter)
		{
			if (cancelMMCWizard)
			{
				var message = new StringBuilder();
				message.AppendLine("Creation of " + termWord.Trim() + " appointments canceled.");
				message.AppendLine();
				message.AppendLine("About to create " + termWord.Trim() + " appointments for " + EWS.CurrentMailbox + " " + termsCounter + " of " + termsTotal);
				MessageBox.Show(message.ToString(), "Canceled");
			}
		}

		/// <summary>
		/// Writes nothing unless the mailbox flag is still true. A line break separates the made
		/// and skipped counts only when both are above zero, for example "10 Term appointments
		/// made" followed by "2 Term appointments skipped - duplicates exist."
		/// </summary>
		private static void SendTermDatesSummarytoFeedback(string termWord)
		{
			var message = new StringBuilder();

			if (EWS.UserHasValidMailbox)
			{
				message.Append(EWS.AppointmentsMadePerCalendar + " " + termWord + " appointments made");
				if (EWS.AppointmentsSkippedPerCalendar > 0)
				{
					if (EWS.AppointmentsMadePerCalendar > 0)
					{
						message.AppendLine("");
					}
					message.Append(EWS.AppointmentsSkippedPerCalendar + " " + termWord + " appointments skipped - duplicates exist.");
				}
				UpdateOnScreenFeedbackAndLog(message.ToString(), false, true, true);
			}
		}

		/// <summary>
		/// Follows the same pattern as the term dates method, but with one appointment per Days
		/// row. Here the counter advances before the appointment is sent, not after.
		/// </summary>
		internal static void MakeDayCycleAppointmentsInExchange(string termDay, Form frm)
		{
			if (UserCannotMakeAppointment())
			{
				return;
			}

			int daysTotal = ACalData.BasicData.Days.Count;
			int daysCounter = 1;

			if (EWS.UsingBatchMode)
			{
				EWS.ClearBatchedAppointments();
			}

			UpdateOnScreenFeedbackAndLog("Creating " + termDay.Trim() + " appointments for " + EWS.CurrentMailbox, true, true, false);

			foreach (ACalDataset.DaysRow day in ACalData.BasicData.Days.Rows)
			{
				string feedback = termDay.Trim() + " appointments for " + EWS.CurrentMailbox + " " + daysCounter + " of " + daysTotal;

				// When the flag is set, the message box appears here and the check just below then
				// returns.
				if (cancelMMCWizard)
				{
					ShowMessageforCancelationOfDaysAppointments(termDay, frm, feedback);
				}

				if (UserCannotMakeAppointment())
				{
					return;
				}

				UpdateOnScreenFeedbackAndLog("Creating " + feedback, true, true, false);
				daysCounter++;

				string message = EWS.CreateAppointmentWithExchangeOrAddToBatch(CreateAppointmentObjectFromDay(day));
				if (EWS.ExceptionRequiresReturn())
				{
					return;
				}

				if (message == ACalStrings.MmcEvalLimitReached)
				{
					return;
				}
			}
			EWS.SubmitBatch();
			SendDaysSummaryToFeedback();
		}

		/// <summary>
		/// Gives a single-day, all-day entry whose subject joins the DayTerm setting and the cycle
		/// day. For example, "Day" and 3 give "Day 3".
		/// </summary>
		private static clsACalAppointment CreateAppointmentObjectFromDay(ACalDataset.DaysRow day)
		{
			return new clsACalAppointment
				{
					StartDate = day.Date,
					EndDate = day.Date,
					Subject = ACalData.BasicData.Settings[0].DayTerm + " " + day.CycleDay,
					Category = ACalCategories.DaysCategoryName(),
					AllDay = true,
					StartTime = DateTime.MinValue,
					EndTime = DateTime.MinValue,
					Location = string.Empty,
					ReminderMinutes = 0,
					Body = string.Empty
				};
		}

		/// <summary>
		/// Uses the same made and skipped layout as the other summaries. It goes to the summary box
		/// but not to the log.
		/// </summary>
		private static void SendDaysSummaryToFeedback()
		{
			var message = new StringBuilder();

			message.Append(EWS.AppointmentsMadePerCalendar + " " + ACalData.BasicData.Settings[0].DayTerm + "  appointments made");
			if (EWS.AppointmentsSkippedPerCalendar > 0)
			{
				if (EWS.AppointmentsMadePerCalendar > 0)
				{
					message.AppendLine();
				}
				message.Append(EWS.AppointmentsSkippedPerCalendar + " event appointments skipped - duplicates exist.");
			}
			UpdateOnScreenFeedbackAndLog(message.ToString(), false, true, false);
		}

		private static void ShowMessageforCancelationOfDaysAppointments(string termDay, Form frm, string feedback)
		{
			var message = new StringBuilder();
			message.AppendLine("Creation of " + termDay.Trim() + " appointments canceled.");
			message.AppendLine();
			message.AppendLine("About to create " + termDay.Trim() + feedback);
			MessageBox.Show(message.ToString(), "Canceled");
		}

		/// <summary>
		/// Sends only events whose Include flag is set. eventsTotal comes from
		/// CountOfEventsInLastSelectedYear, while the loop walks every Events row.
		/// </summary>
		internal static void MakeEventsAppointmentsInExchange()
		{
			if (UserCannotMakeAppointment())
			{
				return;
			}

			string message = string.Empty;
			int eventsTotal = ACalData.BasicData.CountOfEventsInLastSelectedYear();
			int eventsCounter = 1;

			if (EWS.UsingBatchMode)
			{
				EWS.ClearBatchedAppointments();
			}
			UpdateOnScreenFeedbackAndLog("Creating Events for " + EWS.CurrentMailbox, true, true, false);

			foreach (ACalDataset.EventsRow evnt in ACalData.BasicData.Events)
			{
				if (UserCannotMakeAppointment())
				{
					return;
				}

				// Excluded events are skipped before the counter moves, so they never show in the
				// progress text.
				if (!evnt.Include)
				{
					continue;
				}

				eventsCounter++;
				string feedback = "Event appointments for " + EWS.CurrentMailbox + " " + eventsCounter + " of  " + eventsTotal;

				UpdateOnScreenFeedbackAndLog("Creating " + feedback, true, false, false);
				message = EWS.CreateAppointmentWithExchangeOrAddToBatch(CreateAppointmentObjectFromEvent(evnt));
				if (EWS.ExceptionRequiresReturn())
				{
					return;
				}

				if (message == ACalStrings.MmcEvalLimitReached)
				{
					return;
				}
			}

			EWS.SubmitBatch();
			ShowEventsSummaryFeedback();

			// Saves the manager dataset after the batch, together with any categories registered
			// on it by CreateAppointmentObjectFromEvent during the loop.
			ACalData.MMCDataset.SaveACalManagerDataset();
			return;
		}

		/// <summary>
		/// An event without a category gets only the events category. Otherwise it gets the
		/// year-checked category followed by the events category, for example "Sports &lt;year&gt;,
		/// &lt;events category&gt;".
		/// </summary>
		private static clsACalAppointment CreateAppointmentObjectFromEvent(ACalDataset.EventsRow evnt)
		{
			var eventAppointment = new clsACalAppointment();
			eventAppointment.StartDate = evnt.Start;
			eventAppointment.EndDate = evnt.End;
			eventAppointment.Subject = evnt.Subject;
			if (string.IsNullOrEmpty(evnt.Category))
			{
				eventAppointment.Category = ACalCategories.EventsCategoryName();
			}
			else
			{
				eventAppointment.Category = ACalCategories.CategoryCheckedWithYearAdded(evnt.Category) + ", " + ACalCategories.EventsCategoryName();
                // Registers the year-checked category by itself, without the events suffix, so it
                // can be saved with the dataset at the end of the run.
                ACalData.MMCDataset.CheckForMulipleTimetableCategoriesAndAddToDatasetIfNecessary(ACalCategories.CategoryCheckedWithYearAdded(evnt.Category));
			}
			eventAppointment.AllDay = evnt.AllDay;
			// Times are copied only for timed events. For all-day events they stay as the new
			// object was created.
			if (!evnt.AllDay)
			{
				eventAppointment.StartTime = evnt.StartTime;
				eventAppointment.EndTime = evnt.EndTime;
			}
			eventAppointment.Location = evnt.Location;
			eventAppointment.ReminderMinutes = 0;
			eventAppointment.Body = string.Empty;

			return eventAppointment;
		}

		private static void ShowEventsCancelledMessage(string feedback)
		{
			var message = new StringBuilder();
			message.AppendLine("Creation of Event appointments canceled.");
			message.AppendLine();
			message.AppendLine("About to create " + feedback);
			MessageBox.Show(message.ToString(), "Canceled");
		}

		private static void ShowEventsSummaryFeedback()
		{
			StringBuilder message = new StringBuilder();
			message.Append(EWS.AppointmentsMadePerCalendar + " event appointments made. ");
			if (EWS.AppointmentsSkippedPerCalendar > 0)
			{
				if (EWS.AppointmentsMadePerCalendar > 0)
				{
					message.AppendLine();
				}
				message.Append(EWS.AppointmentsSkippedPerCalendar + " event appointments skipped - duplicates exist.");
			}
			UpdateOnScreenFeedbackAndLog(message.ToString(), false, true, false);
		}

		/// <summary>
		/// Walks every timetabled week day by day, fetches that weekday's sessions for the week
		/// type and makes one appointment per matching imported timetable row. staffCode is passed
		/// by reference to GetTimetableRow and may change case there, so the later completion
		/// marking uses the case that matched. In batch mode each week becomes one batch.
		/// </summary>
		internal static void MakeTimetableAppointmentsInExchange(string staffCode, ACalTimetable acTimetable)
		{
			if (UserCannotMakeAppointment())
			{
				return;
			}

			int ttDailyAppointmentsCounter = 1;
			// Counts only timetabled weeks, while weeksTotal counts every Weeks row. The text
			// "week n of total" uses both numbers.
			int weekNumber = 0;
			string message = string.Empty;
			string strCurrentYearName = ACalData.YearsDataset.SelectedYearDisplayName();

			SetTemplateBodyIfRequired(ACalData.MMCDataset);
			UpdateOnScreenFeedbackAndLog("Processing timetable entries for " + EWS.CurrentMailbox, true, true, true);
			// Cleared after the first timetabled week.
			bool firstPass = true;

			int weeksTotal = ACalData.BasicData.Weeks.Count;
			foreach (ACalDataset.WeeksRow wk in ACalData.BasicData.Weeks)
			{
				if (wk.Timetabled)
				{
					weekNumber++;
					IfUsingBatchModePrepareAndShowMessage(weekNumber, weeksTotal);

					DateTime dtDay = wk.StartDate;

					// Includes the end date. A week from Monday to Friday visits Monday through
					// Friday, which is five days.
					while (dtDay < wk.EndDate.AddDays(1))
					{
						// Days outside the UpdateFrom and UpdateTo settings are skipped without
						// counting, and the loop must still advance the date here or it would
						// never end.
						if (ThisDateIsOutsideThePeriodToBeUpdated(dtDay))
						{
							dtDay = dtDay.AddDays(1);
							continue;
						}

						// Resets the per-day session number used in the progress text at the start
						// of each day.
						ttDailyAppointmentsCounter = 1;
						if (ACalData.BasicData.IsDoWWorkingDay(dtDay.DayOfWeek))
						{
							// The view is disposed when the day's sessions are done, including
							// when a return leaves from inside the loop.
							using (DataView dvTTDay = acTimetable.TimetableSessionsForDay(dtDay.DayOfWeek.ToString(), wk.WeekType))
							{
								foreach (DataRowView dvrACalSession in dvTTDay)
								{
									if (UserCannotMakeAppointment())
									{
										return;
									}

									// Builds the progress text whether or not it is shown, because
									// a cancellation message needs it later.
									string feedback = ShowFeedbackMessageIfCreatingNewAppointments(staffCode, ttDailyAppointmentsCounter, weekNumber, dtDay);
									try
									{
										// The following logic is required for accounts which use capital letters in email aliases
										// Imported names are converted to lower case
										ACalMcmDataset.TimetableRow ttRow = GetTimetableRow(ref staffCode, dvrACalSession);
										// A session with no matching imported row for this teacher
										// in any of the three cases is skipped without counting.
										if (ttRow == null)
										{
											continue;
										}

										// User Defined Action takes precedence over Action Mode
										if (string.IsNullOrEmpty(ttRow.Subject) && SelectedActionMode == ActionMode.Create)
										{
											continue;
										}

										// In update mode, rows whose action is "None" need no
										// change, so no appointment is sent.
										if ((SelectedActionMode == ActionMode.UpdateTT) && (ttRow.UpdateAction == "None"))
										{
											continue;
										}

										// The appointment is built before the cancel check so that
										// its subject and start time are available to the
										// cancellation message.
										clsACalAppointment appointmentObject = CreateAppointmentObject(strCurrentYearName, firstPass, dtDay, dvrACalSession, ttRow);

										if (cancelMMCWizard)
										{
											ShowMessageForCancelationOfTimetableAppointments(feedback, dtDay, appointmentObject.Subject, appointmentObject.StartTime);
											return;
										}

										// The category is registered only when the call did not
										// hit the evaluation limit. After that the exception check
										// and then the limit check end the whole method.
										message = EWS.CreateOrUpdateAppointmentWithExchangeOrAddToBatch(appointmentObject);
										if (message != ACalStrings.MmcEvalLimitReached)
										{
											ACalData.MMCDataset.CheckForMulipleTimetableCategoriesAndAddToDatasetIfNecessary(appointmentObject.Category);
										}

										if (EWS.ExceptionRequiresReturn())
										{
											return;
										}

										if (message == ACalStrings.MmcEvalLimitReached)
										{
											return;
										}

										// Increments only after a successful send. Skipped rows
										// and caught exceptions leave the count unchanged.
										ttDailyAppointmentsCounter++;
									}
									catch (Exception ex)
									{
										ErrorHandler.Handle(ex, "Dealing with ttRow");
									}
								}
							}
						}
						dtDay = dtDay.AddDays(1);
					}
					firstPass = false;

					// Submits the batch built since IfUsingBatchModePrepareAndShowMessage cleared
					// it at the start of this week.
					if (EWS.UsingBatchMode)
					{
						EWS.SubmitBatch();
					}
				}
			}

			// Reached only when all weeks finish, so an early return leaves the update actions
			// unmarked.
			ACalData.MMCDataset.MarkUpdateActionsAsCompleted(staffCode);
			SendTimetableSummarytoFeedback();
			return;
		}

		/// <summary>
		/// In batch mode the per-session label update is skipped and the weekly batch message
		/// stands instead. The text is returned either way.
		/// </summary>
		private static string ShowFeedbackMessageIfCreatingNewAppointments(string staffCode, int ttDailyAppointmentsCounter, int weekNumber, DateTime dtDay)
		{
			string feedback = "Creating Timetable appointments for " + staffCode + " " + ttDailyAppointmentsCounter + " on " + dtDay.ToShortDateString() + " (week " + weekNumber + " of " + ACalData.BasicData.Weeks.Count + ")";
			if (! EWS.UsingBatchMode)
			{
				UpdateOnScreenFeedbackAndLog(feedback, true, false, false);
			}
			return feedback;
		}

		/// <summary>
		/// Each timetabled week starts an empty batch, and the same week's text replaces the label.
		/// </summary>
		private static void IfUsingBatchModePrepareAndShowMessage(int weekNumber, int weeksTotal)
		{
			if (EWS.UsingBatchMode)
			{
				EWS.ClearBatchedAppointments();
				UpdateOnScreenFeedbackAndLog("Creating batch of timetable entries for " + EWS.CurrentMailbox + " week " + weekNumber + " of " + weeksTotal, true, false, false);
			}
		}

		/// <summary>
		/// Reads the first TaskSettings row, so that table needs at least one row.
		/// </summary>
		private static bool ThisDateIsOutsideThePeriodToBeUpdated(DateTime dt)
		{
		    return ! ACalUtils.DateIsWithinDateRange(dt, ACalData.MMCDataset.TaskSettings[0].UpdateFrom, ACalData.MMCDataset.TaskSettings[0].UpdateTo);
		}

		/// <summary>
		/// The subject joins the session name and the row subject. For example, "P1" and "Maths"
		/// give "P1: Maths". TimetableCategory both registers the category and returns it. The date
		/// serves as both start and end, and the times come from the session.
		/// </summary>
		private static clsACalAppointment CreateAppointmentObject(string strCurrentYearName, bool firstPass, DateTime dtDay, DataRowView dvrACalSession, ACalMcmDataset.TimetableRow ttRow)
		{
			// The session row must hold DateTime values for the start and end times, or the casts
			// throw and the handler at the catch reports it; a session with no reminder gets none.
			return new clsACalAppointment {AllDay = false, AppointmentType = ACalRef.AppointmentType.Timetable, Body = templateBody, Category = TimetableCategory(ttRow.Subject, strCurrentYearName), EndDate = dtDay, EndTime = ((DateTime)(dvrACalSession["EndTime"])), Location = ttRow.Location, ReminderMinutes = dvrACalSession["Reminder"] is int reminder ? reminder : 0, StartDate = dtDay, StartTime = ((DateTime)(dvrACalSession["startTime"])), Subject = dvrACalSession["SessionName"] + ": " + ttRow.Subject, UpdateAction = ttRow.UpdateAction};
		}

		/// <summary>
		/// Shows the box and also sends the same text to the label, the summary box and the log.
		/// </summary>
		private static void ShowMessageForCancelationOfTimetableAppointments(string feedback, DateTime dtStartDay, string subject, DateTime dtStarttime)
		{
			var message = new StringBuilder();
			message.AppendLine("Creation of timetable appointments canceled.");
			message.AppendLine();
			message.AppendLine("About to create " + feedback);
			MessageBox.Show(message.ToString(), "Canceled");
			UpdateOnScreenFeedbackAndLog(message.ToString(), true, true, true);
		}

		private static ACalMcmDataset.TimetableRow GetTimetableRow(ref string staffCode, DataRowView dvrACalSession)
		{
			ACalMcmDataset.TimetableRow ttRow;
			// The lookup is tried with the code as given, then in upper case, then in lower case.
			// staffCode takes the case that found the row, so that the update actions are later
			// marked as completed for that teacher.
			string importedTTSessionName = dvrACalSession["ImportedTTSession"].ToString();
			ttRow = ACalData.MMCDataset.ImportedTimetableRow(staffCode, importedTTSessionName);
			if (ttRow == null)
			{
				// For a code of "AbC", the tries are "AbC", then "ABC", then "abc". After a match,
				// the remaining sessions in the run start their lookup with the matched form.
				ttRow = ACalData.MMCDataset.ImportedTimetableRow(staffCode.ToUpper(), importedTTSessionName);
				if (ttRow != null) staffCode = staffCode.ToUpper();
			}
			if (ttRow == null)
			{
				ttRow = ACalData.MMCDataset.ImportedTimetableRow(staffCode.ToLower(), importedTTSessionName);
				if (ttRow != null) staffCode = staffCode.ToLower();
			}
			return ttRow;
		}

		/// <summary>
		/// In batch mode the skipped count is left out and a note says duplicates were not checked.
		/// The method returns early there.
		/// </summary>
		private static void SendTimetableSummarytoFeedback()
		{
			var message = new StringBuilder();
			message.AppendLine(EWS.AppointmentsMadePerCalendar + " timetable appointments made. ");
			if (EWS.UsingBatchMode)
			{
				message.AppendLine("Appointments were not checked for duplicates because batch mode was in use.");
				UpdateOnScreenFeedbackAndLog(message.ToString(), false, true, false);
                return;
			}
			else if (EWS.AppointmentsSkippedPerCalendar > 0)
			{
				if (EWS.AppointmentsMadePerCalendar > 0)
				{
					message.AppendLine();
				}
				message.AppendLine(EWS.AppointmentsSkippedPerCalendar + " timetable appointments skipped - duplicates exist.");
			}
			UpdateOnScreenFeedbackAndLog(message.ToString(), false, true, false);
		}

		/// <summary>
		/// A subject of " Maths " with year name "Y1" registers "Maths Y1" and returns "Maths Y1, "
		/// followed by the my-timetable category name. The subject must not be null, because Trim
		/// is called on it.
		/// </summary>
		internal static string TimetableCategory(string subject, string yearName)
		{
			string MyCategoryName;

			MyCategoryName = subject.Trim() + " " + yearName;
            ACalData.MMCDataset.CheckForMulipleTimetableCategoriesAndAddToDatasetIfNecessary(MyCategoryName);
			MyCategoryName += ", " + ACalCategories.MyTimetableCategoryName();

			return MyCategoryName;
		}

		/// <summary>
		/// The three flags are independent, so a message can go to any mix of the label, the
		/// summary box and the log.
		/// </summary>
		internal static void UpdateOnScreenFeedbackAndLog(string text, bool oneLineFeedback, bool addToSummary, bool sendToLog)
		{
			if (oneLineFeedback)
			{
				oneLineFeedbackLabel.Text = text;
				// Processes queued window messages, which repaints the label and lets UI handlers
				// run in the middle of a loop. The flags tested by UserCannotMakeAppointment can
				// therefore change between iterations.
				Application.DoEvents();
			}

			if (addToSummary)
			{
				AddTextToSummaryBox(text);
			}

			if (sendToLog)
			{
				Log.Record(text);
			}
		}

		/// <summary>
		/// Each entry is prefixed with the current long time and ends with CRLF. The caret then
		/// moves to the end and the box scrolls there, so the newest line stays visible.
		/// </summary>
		private static void AddTextToSummaryBox(string textToAdd)
		{
		    string caption = DateAndTime.Now.ToLongTimeString();
			summaryTextBox.AppendText(caption + " " + textToAdd);
			summaryTextBox.AppendText(Constants.vbCrLf);
			summaryTextBox.Select(summaryTextBox.TextLength, 0);
			summaryTextBox.ScrollToCaret();
		}

		/// <summary>
		/// Site-licensed users see nothing. Everyone else gets a box whose Method 2 paragraph
		/// depends on whether they hold an individual licence. The limit of 50 in the text matches
		/// the counter test in LicenceAllowsAddingAppointmentsToExchange.
		/// </summary>
		internal static void ShowEvaluationMessageIfNeeded()
		{
			if (Licence.IsSiteLicenced)
			{
				return;
			}

			var message = new StringBuilder();
			message.Append("The Manage Multiple Calendars feature has two distinct methods for creating appointments in the calendars of other staff. ");
			message.AppendLine("If your establishment had a site licence then either method would work without restriction.");
			message.AppendLine();

			message.AppendLine("As you do not have a site licence restrictions may apply.");
			message.AppendLine();

			message.AppendLine("*** Method 1: Sending data by email ***");
			message.AppendLine("If you choose to deploy the data by email then the data will be converted to appointments on the computers of the recipients who have ACal installed. ");
			message.AppendLine();
			message.AppendLine("Those who have a valid licence will be able to create all the data to appointments ");
			message.AppendLine("while those operating in Evaluation Mode will be able to create a limited number of appointments.");
			message.AppendLine();
			message.AppendLine("*** Method 2: Creating appointments on Exchange / Office 365 ***");
			if (Licence.IsLicenced)
			{
				message.AppendLine("You have an individual licence rather than a site licence and will have restricted access to this method. ");
			}
			else
			{
				message.AppendLine("You are in Evaluation mode and can make limited use of it in order to evaluate it. ");
			}

			message.AppendLine();
			message.Append("You will be able to create up to " + 50 + " appointments. ");
			message.AppendLine("This should be enough to test it on your system.");

			MessageBox.Show(message.ToString(), "Evaluation only", MessageBoxButtons.OK);
		}

		/// <summary>
		/// Individual licence holders get the site-licence box, and everyone else gets the short
		/// evaluation limit box. Both paths log that the limit was reached.
		/// </summary>
		internal static void ShowEvaluationLimitReachedMessage()
		{
			if (Licence.IsLicenced)
			{
				ShowMessageMmcEvaluationLimitReachedForSingleUser();
			}
			else
			{
				ShowMessageMmcEvaluationLimitReachedForEvaluator();
			}
		}

		/// <summary>
		/// Only the short limit text built inside the MessageBox.Show call is displayed.
		/// </summary>
		internal static void ShowMessageMmcEvaluationLimitReachedForEvaluator()
		{
			var message = new StringBuilder();
			message.AppendLine("The evaluation limit has been reached.");
			message.AppendLine("To create more appointments in Exchange you need a site licence.");
			MessageBox.Show("You have reached the evaluation limit (" + 50 + ").", "Evaluation Mode", MessageBoxButtons.OK);
			AddinUtils.Log.Record("Evaluation limit reached");
		}

		internal static void ShowMessageMmcEvaluationLimitReachedForSingleUser()
		{
			var message = new StringBuilder();
			message.AppendLine("You have an individual licence.");
			message.AppendLine("Without a site licence you can only use this feature to evaluate it.");
			message.AppendLine("The evaluation limit for this feature has been reached (" + 50 + ").");
			message.AppendLine();
			message.AppendLine("To create more appointments in Exchange you need a site licence.");
			MessageBox.Show(message.ToString(), "Site licence required", MessageBoxButtons.OK);
			Log.Record("Evaluation limit reached");
		}

		/// <summary>
		/// Each of these four methods registers a single category name on the manager dataset
		/// through the same call used by the appointment loops.
		/// </summary>
		internal static void CreateAndSaveTermDatesCategory()
		{
			ACalData.MMCDataset.CheckForMulipleTimetableCategoriesAndAddToDatasetIfNecessary(ACalCategories.TermDatesCategoryName());
		}

		internal static void CreateAndSaveEventsCategory()
		{
			ACalData.MMCDataset.CheckForMulipleTimetableCategoriesAndAddToDatasetIfNecessary(ACalCategories.EventsCategoryName());
        }

		internal static void CreateAndSaveDaysCategory()
		{
			ACalData.MMCDataset.CheckForMulipleTimetableCategoriesAndAddToDatasetIfNecessary(ACalCategories.DaysCategoryName());
		}

		internal static void CreateAndSaveTimetableCategory()
		{
			ACalData.MMCDataset.CheckForMulipleTimetableCategoriesAndAddToDatasetIfNecessary(ACalCategories.MyTimetableCategoryName());
		}

		/// <summary>
		/// Site-licensed users always pass. Otherwise the counter is tested inclusively, so 50
		/// passes and 51 does not.
		/// </summary>
		internal static bool LicenceAllowsAddingAppointmentsToExchange()
		{
			if (Licence.IsSiteLicenced)
			{
				return true;
			}

			if (ACalRef.ExchangeEvalCounter <= 50)
			{
				return true;
			}
			return false;

		}

		/// <summary>
		/// The first TaskSettings row decides this. When templates are off, or when loading fails
		/// and the error is handled, templateBody keeps its previous value.
		/// </summary>
		private static void SetTemplateBodyIfRequired(ACalMcmDataset acMMC)
		{
			try
			{
				if (acMMC.TaskSettings[0].UseTemplatesForTT)
				{
					ACalTemplates.SetCurrentTemplateFromDataset();
					templateBody = ACalTemplates.CurrentTemplateHtmlBody;
				}
			}
			catch (Exception e)
			{
			    ErrorHandler.Handle(e);
			}
		}

		/// <summary>
		/// Returns true for any of three reasons: the mailbox is not valid, the account lacks
		/// impersonation permission, or the cancel flag is set. The loops call it before each item.
		/// </summary>
		private static bool UserCannotMakeAppointment()
		{
			if (!EWS.UserHasValidMailbox)
			{
				return true;
			}
			if (EWS.AccountDoesNotHavePermissionToImpersonate)
			{
				return true;
			}
			if (cancelMMCWizard)
			{
				return true;
			}
			return false;
		}
	}
}
