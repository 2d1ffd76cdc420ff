/*
 * Adds or removes a named column in the table view of the current Outlook folder, and reads view
 * names from the active explorer and the default calendar folder. Adding and removing follow the
 * same path: pump pending window messages, get the current view only if it is a table view, look
 * for the column by label, change the fields, then save and apply the view. Errors from Outlook
 * are logged rather than rethrown, so callers get no signal when the change did not happen.
 */
using System;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;
using Exception = System.Exception;
using Application = System.Windows.Forms.Application;
using View = Microsoft.Office.Interop.Outlook.View;

namespace CyviTia.AddinUtils
{
	public static class OLViews
	{
		public static void AddInFolderColumnToCurrentTableView()
		{
			// Passes 1 as the insert position in the view's field list.
			AddColumnToCurrentView("In Folder", 1);
		}
		public static void RemoveInFolderColumnFromCurrentView()
		{
			RemoveCoulmnFromCurrentview("In Folder");
		}
		//get current folders views; calendar in this instance
		public static Views CalenderFolderViews()
		{		
			MAPIFolder oFolder = Info.OutlookApplication.GetNamespace("MAPI")
				.GetDefaultFolder(OlDefaultFolders.olFolderCalendar);
			
			// Prints each view's name and its Standard flag to debug output before returning the
			// collection.
			foreach (View view in oFolder.Views)
			{
				System.Diagnostics.Debug.Print(view.Name + " " + view.Standard);
			}
			return oFolder.Views;
		}

		public static string CurrentViewName()
		{
			Info.OutlookApplication.GetNamespace("MAPI");

			Explorer explorer = Info.OutlookApplication.ActiveExplorer();

			View view = explorer.CurrentView;

			return view.Name;
		}
		
		private static bool TableViewContains(ViewFields oViewFields, string columnName)
		{
			foreach (ViewField viewField in oViewFields)
			{
				System.Diagnostics.Debug.Print(viewField.ColumnFormat.Label);
				// Matches on the column's display label with an exact, case-sensitive comparison,
				// so "in folder" would not match "In Folder".
				if (viewField.ColumnFormat.Label == columnName)
				{
					return true;
				}
			}

			return false; 
		}

		private static TableView? CurrentTableView()
		{
			View oView = null;
			try
			{
				oView = OLUtils.CurrentFolder.CurrentView;
			}
			catch (Exception ex)
			{
				Log.Error(ex);
				return null;
			}
			

			// Any other view type yields null, which makes the add and remove methods return
			// without changing anything.
			if (oView is TableView tableView)
			{
				return tableView;
			}

			return null;
		}

		private static void AddColumnToCurrentView(string columnName, int index)
		{
			// Lets queued UI messages run before the current view is read.
			Application.DoEvents();
		
			TableView? tableView = CurrentTableView();
			if (tableView == null)
			{
				return;
			}
		
			try
			{
				//get the view fields
				ViewFields? viewFields = tableView.ViewFields;

				// The check keeps a second copy of the column from being inserted.
				if (!TableViewContains(viewFields, columnName))
				{
					viewFields.Insert(columnName, index);
					// The width is set only on a newly inserted column; a column that is already
					// there keeps its width.
					SetViewColumnWidth(viewFields,columnName, 15);
				}
				
				// Save stores the changed fields in the view and Apply shows them; both run even
				// when nothing changed.
				tableView.Save();
				tableView.Apply();

			}
			catch (Exception ex)
			{
				Log.Error(ex);
			}
		
		}

		private static void SetViewColumnWidth(ViewFields oViewFields, string columnName, int width)
		{
				try
				{
					// Only the first field whose label matches gets the width; if none matches,
					// nothing is set.
					foreach (ViewField viewField in oViewFields)
					{
						if (viewField.ColumnFormat.Label == columnName)
						{
							viewField.ColumnFormat.Width = width;
							return;
						}
					}
				}
				catch (Exception ex)
				{
					Log.Error(ex);
				}

			
		}

		private static void RemoveCoulmnFromCurrentview(string columnName)
		{
			Application.DoEvents();


			TableView? tableView = CurrentTableView();
			if (tableView == null)
			{
				return;
			}

			try
			{
				ViewFields? viewFields = tableView.ViewFields;

				//remove column if existing
				if (TableViewContains(viewFields, columnName ))
				{
					// Removes the field by the same name that matched its label in the check
					// above.
					viewFields.Remove(columnName);
				}

				tableView.Save();
				tableView.Apply();

			}
			catch (Exception ex)
			{
				Log.Error(ex);
			}
		}
	}
}
