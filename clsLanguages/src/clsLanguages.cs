/*
 * Translates the captions of a Windows Forms window from a per-language section of a Lang.ini
 * file. InitMessages must run first: it picks the section header from a LANGUAGE value, searches
 * for Lang.ini in an application folder under the common application data directory and then in
 * the startup folder, and loads that section's KEY=value lines into m_Dict. LoadFormStrings then
 * walks the form's control tree through ScanControls, building an uppercased dotted path for each
 * control and using it as the dictionary key to set Text, column headers or menu item text.
 * Captions that are not found can be appended to NoLangDes.txt by WriteControlsNotFound, but only
 * while the blnMemoNotFound flag is set. Errors are logged through LibErrorLogToDiskNet2 and are
 * not rethrown.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using LibErrorLoggerNet2;
using System.IO;
using Microsoft.VisualBasic;

namespace clsLanguages
{
	public class clsLanguages
	{
		private const string SECT_LANGUAGES = "LANGUAGES" ;
		private const string KEY_NUMBER = "Number" ;
		private const string KEY_LANGUAGExx = "Language_" ;

		/// <summary>
		/// Maps uppercased control paths such as "FRMMAIN.GRP1.LBLNAME" to the translated text, and
		/// is filled only by InitMessages.
		/// </summary>
		public Dictionary<string, string> m_Dict ;

		private	int			m_intCurrentLanguageID ;
		private	int 		m_intNumLanguages ;
		private string		m_strFileName ;
		/// <summary>
		/// blnMemoNotFound gates all writing to NoLangDes.txt, and blnPrecLogDeleted makes the old
		/// file be deleted only once per InitMessages call.
		/// </summary>
		private bool        blnMemoNotFound ;
		private bool        blnPrecLogDeleted ;

		public clsLanguages()
		{
			m_Dict = new Dictionary<string, string>() ;
		}

		//----------------------------------------------------------------
		//	LoadFormStrings
		//----------------------------------------------------------------
		public void LoadFormStrings( ref Form objFrm )
		{
			try
			{
				ScanControls(objFrm,0,"");
			}
			catch (Exception ex)
			{
                // Exceptions thrown inside ScanControls are mostly caught there, so this is only a
                // last safety net.
                LibErrorLogToDiskNet2.Log(ex.Message + "- clsLanguages : LoadFormStrings - ScanControls call", true);
			}
		}

		//----------------------------------------------------------------
		//	ScanControls
		//----------------------------------------------------------------
		private void ScanControls( Control objControl, int iLevel, string WinControlContainer )
		{
			string strControlType = "" ;
			string strDictionaryField ;
			
			try
			{
				// The root form arrives with level 0 and is handled at level 1, and each child is
				// passed the parent's incremented level.
				iLevel++ ;
				
				string mytext;
				string strControlName = objControl.Name ;
                if (WinControlContainer != string.Empty)
				{
					strControlName = WinControlContainer + "." + strControlName ;
				}
				
				// Information.TypeName gives the runtime class name, so a derived control class
				// has its own name and will not match any case below.
				strControlType = Information.TypeName(objControl);
                if (iLevel == 1)
				{
					//objControl è la pagina principale !
					strControlType = "Form" ;	
					// The form's title key is just its uppercased Name, and the product version is
					// appended directly to the translated title.
					strDictionaryField = strControlName.ToUpper();

					//	testo del form - Title
                    if (m_Dict.ContainsKey(strDictionaryField))
                    {
                        mytext = m_Dict[strDictionaryField];
                        objControl.Text = mytext + Application.ProductVersion;
                    }

				}
				switch (strControlType)
				{
					case "Label" :
					case "TextBox" :
					case "Button" :
					case "TabPage" :
					case "CheckBox" :
					case "RadioButton" :
                    case "LinkLabel":
					case "GroupBox" :
						// For a label lblName on form FrmMain inside GroupBox grp1, the path is
						// "FrmMain.grp1.lblName" and the key is "FRMMAIN.GRP1.LBLNAME".
						strDictionaryField = strControlName.ToUpper();
                        if (m_Dict.ContainsKey(strDictionaryField))
						{
                            mytext = m_Dict[strDictionaryField];
							objControl.Text = mytext;
						}
						else
						{
							// The record uses the path in its original case and the control's
							// current, untranslated text.
							WriteControlsNotFound(strControlName, objControl.Text);
						}
						break;				
				}

				//------------- Recursively updates window controls 
				bool blnAllowRecursion =  false ;
				switch (strControlType) 
				{
					case "Form" :
					case "GroupBox" :
					case "TableLayoutPanel" :
					case "TabControl" :
					case "TabPage" :
					case "SplitContainer" :
					case "SplitterPanel" :
					case "Panel" :
					case "StatusStrip" :
					case "ToolStrip" :
						blnAllowRecursion =  true ;
						break;
				}

				// Children get the incremented level, so a container reached at level 10 is not
				// descended into and falls to the else branch below.
				if (blnAllowRecursion && iLevel < 10 )
				{
					if (WinControlContainer != string.Empty)
					{
						WinControlContainer += "." ;
					}
					// Every SplitterPanel adds the same segment "Panel", so controls in Panel1 and
					// Panel2 of one SplitContainer share a path prefix.
					if (strControlType == "SplitterPanel")
					{
						WinControlContainer += "Panel" ;
					}
					else
					{
						WinControlContainer += objControl.Name ;
					}
		
					//... recursively call myself for each control
					int i ;
					for ( i = 0 ; i <= objControl.Controls.Count - 1; i ++) 
					{
						Control cnt = objControl.Controls[i] ;
						ScanControls(cnt, iLevel, WinControlContainer) ;
					}
				}
				else
				{
					// Grids and menu strips are handled here because they are not in the recursion
					// list, and their entries are keyed by index, not by name.
					switch (strControlType) 
					{
						case "DataGridView" :
							try
							{
								DataGridView objCtrl = (DataGridView) objControl ;
								if (WinControlContainer != string.Empty)
								{
									WinControlContainer += "." ;
								}
								WinControlContainer += objControl.Name ;
					
								for ( int i=0; i <= objCtrl.ColumnCount - 1; i ++ ) 
								{
									// For grid dgv1 on FrmMain, column 0 uses the key
									// "FRMMAIN.DGV1.0". A missing column key leaves the header
									// unchanged and is not recorded.
									strDictionaryField = (WinControlContainer + "." + i.ToString()).ToUpper() ;
                                    if (m_Dict.ContainsKey(strDictionaryField))
									{
                                        mytext = m_Dict[strDictionaryField];
										objCtrl.Columns[i].HeaderText = mytext;
									}
								}
							}
							catch (Exception ex)
							{
                                LibErrorLogToDiskNet2.Log(ex.Message + "- clsLanguages : ScanControls - DataGridView", true);
							}
							break ;

						case "MenuStrip" :
							try
							{
								MenuStrip objCtrl = (MenuStrip) objControl ;
								if (WinControlContainer != string.Empty)
								{
									WinControlContainer += "." ;
								}
								WinControlContainer += objControl.Name ;

								for ( int i=0; i <= objCtrl.Items.Count - 1; i ++ ) 
								{
									strDictionaryField = (WinControlContainer + "." + i.ToString()).ToUpper() ;
                                    if (m_Dict.ContainsKey(strDictionaryField))
									{
                                        mytext = m_Dict[strDictionaryField];
										objCtrl.Items[i].Text = mytext;
									}
									else
									{
										// A missing top-level item records the menu strip's path
										// and text, not the item's.
										WriteControlsNotFound(strControlName, objControl.Text);
									}

									//sottomenu
									try
									{
										// An item that is not a ToolStripMenuItem, such as a
										// separator, throws on this cast. The inner catch logs it
										// and the loop continues with the next item, whose submenu
										// key is, for example, "FRMMAIN.MENUSTRIP1.0.2".
										ToolStripMenuItem objItem = (ToolStripMenuItem)objCtrl.Items[i];
										if (objItem.DropDownItems.Count > 0)
										{
											int j ;
											for ( j=0; j <= ( objItem.DropDownItems.Count - 1 ); j ++ )
											{
												strDictionaryField = (WinControlContainer + "." + i.ToString() + "." + j.ToString()).ToUpper();
												if (m_Dict.ContainsKey(strDictionaryField))
												{
                                                    mytext = m_Dict[strDictionaryField];
													objItem.DropDownItems[j].Text = mytext;
												}

											}	//For j...
										}
									}
									catch (Exception ex)
									{
										LibErrorLogToDiskNet2.Log(ex.Message + "- clsLanguages : ScanControls - MenuStrip - Sottomenu'", true);
									}
								}
							}
							catch (Exception ex)
							{
								LibErrorLogToDiskNet2.Log(ex.Message + "- clsLanguages : ScanControls - MenuStrip", true);
							}
							break ;

					}
				}
			}
			catch (Exception ex)
			{
                LibErrorLogToDiskNet2.Log(ex.Message + "- clsLanguages : ScanControls - Error during scanning windows controls. Level=" + iLevel.ToString(), true);
			}
		}
		
		//----------------------------------------------------------------
		//	InitFromFile
		//----------------------------------------------------------------
		public void InitFromFile( string strFullPathFileName )
		{
		}

		//----------------------------------------------------------------
		//	WriteControlsNotFound
		//----------------------------------------------------------------
		public void WriteControlsNotFound( string strControlName, string strText )
		{
			// InitMessages resets this flag to false, so no file is written unless something else
			// sets it.
			if (blnMemoNotFound)
			{
				string strRecord = strControlName + "=" + strText;
				
				string strDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
				strDir = Path.Combine(strDir, "DalveRo\\" + Application.ProductName);
				if (! Directory.Exists(strDir))
				{
					Directory.CreateDirectory(strDir);
				}
				var strFileNameToWrite = Path.Combine(strDir, "NoLangDes.txt");

				//delete prec log file
				try
				{
					// The flag is set before the delete is attempted, so a failed delete is not
					// retried and later records are appended to the old file.
					if (! blnPrecLogDeleted)
					{
						blnPrecLogDeleted = true ;
						if (File.Exists(strFileNameToWrite))
						{
							File.Delete(strFileNameToWrite);
						}
					}
				}
				catch (Exception ex1)
				{
					LibErrorLogToDiskNet2.Log(ex1.Message + "- clsLanguages : WriteControlsNotFound - Deleting prec Log File", true);
				}

				//create an error log file
				StreamWriter sw = File.AppendText(strFileNameToWrite);
				try
				{
					// File.AppendText creates the file if it is missing, and each record is one
					// line in the same NAME=text shape as the Lang.ini entries.
					sw.WriteLine(strRecord);
				}
				catch (Exception ex2)
				{
					LibErrorLogToDiskNet2.Log(ex2.Message + "- clsLanguages : WriteControlsNotFound - Cannot write to error file '" + strFileNameToWrite + "'", true);
				}
				finally
				{
					//esco da funzione e chiudo file
					sw.Flush();
					sw.Close();
					sw = null;
				}
			}
		}

		//----------------------------------------------------------------
		//	InitMessages
		//----------------------------------------------------------------

		public void InitMessages( short NumLanguage )
		{
			string strLine;
			string strTrimmed;

			bool blnFoundTag;
			int tpos;
			string Key;
			string Value;

			string strDescription;
			// The description must match the text between the brackets of a section header
			// exactly. Unknown values fall back to the English section.
			switch (NumLanguage)
			{
				case (short)LANGUAGE.LANG_ITA :
					strDescription = "Italiano";
					break;
				case (short)LANGUAGE.LANG_ENG :
					strDescription = "English";
					break;
				case (short)LANGUAGE.LANG_GER :
					strDescription = "Deutsch";
					break;
				case (short)LANGUAGE.LANG_FRA :
					strDescription = "Français";
					break;
				case (short)LANGUAGE.LANG_POR :
					strDescription = "Português";
					break;
				case (short)LANGUAGE.SPAIN:
					strDescription = "Español";
					break;
				case (short)LANGUAGE.GREEK :
					strDescription = "ΕΛΛΗΝΙΚΑ";
					break;
				default :
					strDescription = "English";
					break;
			}

            // Resetting both flags means the next missing caption starts a fresh NoLangDes.txt.
            blnMemoNotFound = false;
			blnPrecLogDeleted = false;
			
			//get text file to memory
			try
			{
                string strDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
                strDir = Path.Combine(strDir, "DalveRo\\" + Application.ProductName);
                m_strFileName = Path.Combine(strDir, "Lang.ini");
                // The common data folder is tried first, and the startup folder is the fallback.
                // If neither holds Lang.ini, only a log entry is written and m_Dict keeps its
                // previous contents.
                if (!File.Exists(m_strFileName))
                {
                    // su win Vista o SUccessivi non posso scrivere init su directory direttamente associata allo startup
                    m_strFileName = Path.Combine(System.Windows.Forms.Application.StartupPath, "Lang.ini");
                }

					bool blnFileOpen = false;
				if (! File.Exists(m_strFileName))
				{
                    LibErrorLogToDiskNet2.Log("clsLanguages : InitMessages - " + m_strFileName + " Language file not found", true);
				}
				else
				{
					StreamReader srFileLang = new StreamReader(m_strFileName);
					
					try
					{
						blnFileOpen = true;
						//skip lines until hit "[em]
						blnFoundTag = false;
						// Lines are read until a header whose tag equals strDescription. At end of
						// file ReadLine returns null, the loop ends and blnFoundTag stays false.
						do
						{
							strLine = srFileLang.ReadLine();
							if (! string.IsNullOrEmpty(strLine) )
							{
								strTrimmed = strLine.Trim();
								if (strTrimmed.Length >= 3)
								{
									if (Strings.Left(strTrimmed,1) == "[")
									{
										int closeBracket = strTrimmed.IndexOf("]");
										// A close bracket past position 1 ensures a non-empty tag,
										// so "[English]" gives the tag "English".
										if (closeBracket > 1)
										{
											string tag = strTrimmed.Substring(1, closeBracket - 1);
											if (tag == strDescription)
											{
												blnFoundTag = true;
												break;
											}
										}
									}
								}
							}
						} while (strLine != null) ;
						
						if (blnFoundTag)
						{
							// The dictionary is cleared only once the section is found, so a
							// missing section keeps any earlier translations.
							m_Dict.Clear();
							while (strLine != null)
							{
								strLine = srFileLang.ReadLine();
								if (! string.IsNullOrEmpty(strLine) )
								{
									strTrimmed = strLine.Trim();
									if (strTrimmed.Length >= 3)
									{
										if (Strings.Left(strTrimmed,1) == "[")
										{
											// The next section header ends the current language.
											// Lines shorter than three characters after trimming
											// are skipped before this check.
											break;
										}
									
										// InStr is 1-based. For "MAIN.LBLNAME=Name", tpos is 13,
										// the key is "MAIN.LBLNAME" and the value is "Name". The
										// key is not trimmed, so "A = b" gives the key "A " and
										// the value " b". A trailing '=' gives an empty value, and
										// a leading '=' makes the line be skipped.
										tpos = Strings.InStr(strTrimmed, "=", CompareMethod.Text);
										if (tpos > 1)
										{										
											Key = Strings.UCase(Strings.Left(strTrimmed, tpos - 1));
											Value = string.Empty;
											if (tpos < strTrimmed.Length)
											{
												Value = Strings.Mid(strTrimmed, tpos + 1);
											}
											try
											{
                                                // A duplicate key throws, and after it is logged the
                                                // first value is kept.
                                                m_Dict.Add(Key, Value);
											}
											catch (Exception ex)
											{
												LibErrorLogToDiskNet2.Log(ex.Message + "- clsLanguages : InitMessages - Error adding language dictionary", true);
											}
										}
									}
								}

							}
						}
						else
						{
							// The reader is still closed in finally, and the dictionary is left as
							// it was.
							LibErrorLogToDiskNet2.Log("clsLanguages : InitMessages - Language not found in language file", true);
						}
					}
					catch (Exception ex)
					{
						LibErrorLogToDiskNet2.Log(ex.Message + "- clsLanguages : InitMessages - Error in dictionary loading ...", true);
					}
					finally
					{
						if (blnFileOpen)
						{
							srFileLang.Close();
						}
					}
				}
			}
			catch (Exception ex)
			{
				// ERRORE FILE !
                LibErrorLogToDiskNet2.Log(ex.Message + "- clsLanguages : InitMessages - Error during text file loading ...", true);
			}
		}
	}
}
