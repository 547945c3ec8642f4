/*
 * Runs one update check on a thread that the CheckForUpdates constructor starts. The check
 * connects to an FTP server, lists each configured remote folder and downloads candidate files
 * into a temporary folder. It then copies them into local folders or, for setup files, hands them
 * to a handler, depending on each folder's UpdateFileType. CheckForUpdatesInfos holds the
 * connection settings and the CheckForUpdatesFolder list, and after close() the getters of both
 * log an error and return defaults. Versions parsed from file names are compared with the entry
 * assembly's version, and levels read from text or XML files decide replacements.
 */
using System;
using System.IO;
using System.Reflection;
using System.Xml;
using System.Threading;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Threading.Tasks;
using FluentFTP;
using clsCheckForUpdates.Utility;
using RWLogger = RemoteWriter.Logger.Logger;

namespace clsCheckForUpdates
{
  #region [ENUMS]

  /// <summary>
  /// setupFiles are downloaded only when the version in the name is newer than the program, and are
  /// then passed to onNewProgramVersion. filesWithVersionInside are always downloaded and copied
  /// unless the local level is at least as high. filesWithoutVersion are fetched only when the
  /// local file is missing. filesWithCurrentVersionInTheName must match the program's
  /// major.minor.build and lose their version suffix when copied.
  /// </summary>
  public enum UpdateFileType
  {
    setupFiles = 0,
    filesWithVersionInside = 1,
    filesWithoutVersion = 2,
    filesWithCurrentVersionInTheName = 3
  }

  /// <summary>
  /// Values without an explicit number continue from the previous one: completed_OK_some_updated is
  /// 2, error_no_files 12, error_catched 13 and error_access_denied 14.
  /// </summary>
  public enum EnumCheckStatus
  {
    not_completed = 0,
    completed_OK_already_updated = 1,
    completed_OK_some_updated,
    error_ftp_connection = 11,
    error_no_files,
    error_catched,
    error_access_denied,
    generic_error = 98,
    undefined = 99
  }

  #endregion [ENUMS]

  /// <summary>
  /// Describes one remote folder to scan. The local folder is relative to
  /// CheckForUpdatesInfos.localFolder, the extensions are matched as case-insensitive name
  /// suffixes, and a factory-only folder is processed only when isFactory is set.
  /// </summary>
  public class CheckForUpdatesFolder
  {
    #region [CONSTANTS]

    private const string ERR_OBJECT_CLOSED = "'CheckForUpdatesFolder' object already closed";

    #endregion [CONSTANTS]

    #region [PRIVATE VARIABLES]

    private bool locClosing;
    private string locRemoteFolder;
    private string locLocalFolder;
    private UpdateFileType locFileType;
    private string[] locFileExtensions;
    private bool locFactoryOnly;
    private EnumCheckStatus locCheckStatus = EnumCheckStatus.undefined;

    #endregion [PRIVATE VARIABLES]

    #region [CONSTRUCTORS/DESTRUCTORS]

    public CheckForUpdatesFolder(string remoteFolder, string localFolder, UpdateFileType fileType, string[] fileExtensions, bool factoryOnly)
    {
      locClosing = false;
      locRemoteFolder = remoteFolder;
      locLocalFolder = localFolder;
      locFileType = fileType;
      locFileExtensions = fileExtensions;
      locFactoryOnly = factoryOnly;
    }

    #endregion [CONSTRUCTORS/DESTRUCTORS]

    #region [PUBLIC FUNCTIONS]

    /// <summary>
    /// A second call only logs an error. After the first call every getter logs an error and
    /// returns a default instead of the stored value.
    /// </summary>
    public void close()
    {
      if (locClosing)
      {
        RWLogger.LogError(ERR_OBJECT_CLOSED);
        return;
      }

      locClosing = true;

      locRemoteFolder = null;
      locLocalFolder = null;
      locFileExtensions = null;
    }

    #endregion [PUBLIC FUNCTIONS]

    #region [PUBLIC VARIABLES]

    /// <summary>
    /// Each getter here returns a fallback once the object is closed: an empty string for folders,
    /// filesWithoutVersion for the type, null for the extensions and true for factoryOnly.
    /// </summary>
    public string remoteFolder
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return "";
        }

        return locRemoteFolder;
      }
    }

    public string localFolder
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return "";
        }

        return locLocalFolder;
      }
    }

    public UpdateFileType fileType
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return UpdateFileType.filesWithoutVersion;
        }

        return locFileType;
      }
    }

    public EnumCheckStatus En_CheckStatus
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return EnumCheckStatus.undefined;
        }

        return locCheckStatus;
      }
    }

    public string[] fileExtensions
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return null;
        }

        return locFileExtensions;
      }
    }

    public bool factoryOnly
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return true;
        }

        return locFactoryOnly;
      }
    }

    #endregion [PUBLIC VARIABLES]
  }

  /// <summary>
  /// Settings shared by the whole check: the FTP host and credentials given to FtpClient, the
  /// temporary download folder, the main local folder that subfolder paths are combined with, the
  /// factory flag and the folders to scan.
  /// </summary>
  public class CheckForUpdatesInfos
  {
    #region [CONSTANTS]

    private const string ERR_OBJECT_CLOSED = "'CheckForUpdatesInfos' object already closed";

    #endregion [CONSTANTS]

    #region [PRIVATE VARIABLES]

    private bool locClosing;
    private string locFtpUrl = "";
    private string locFtpUserName = "";
    private string locFtpPassword = "";
    private string locTemporaryFolder = "";
    private string locLocalFolder = "";
    private bool locIsFactory;
    private CheckForUpdatesFolder[] locSubFolders;

    #endregion [PRIVATE VARIABLES]

    #region [CONSTRUCTORS/DESTRUCTORS]

    public CheckForUpdatesInfos(string ftpUrl, string ftpUserName, string ftpPassword,
                                string temporaryFolder, string localFolder, bool isFactory, CheckForUpdatesFolder[] subFolders)
    {
      locFtpUrl = ftpUrl;
      locFtpUserName = ftpUserName;
      locFtpPassword = ftpPassword;
      locTemporaryFolder = temporaryFolder;
      locLocalFolder = localFolder;
      locIsFactory = isFactory;
      locSubFolders = subFolders;
    }

    #endregion [CONSTRUCTORS/DESTRUCTORS]

    #region [PUBLIC FUNCTIONS]

    /// <summary>
    /// localFolder and isFactory keep their stored values, but their getters still return "" and
    /// false once the object is closed.
    /// </summary>
    public void close()
    {
      if (locClosing)
      {
        RWLogger.LogError(ERR_OBJECT_CLOSED);
        return;
      }

      locClosing = true;

      locFtpUrl = null;
      locFtpUserName = null;
      locFtpPassword = null;
      locTemporaryFolder = null;
      locSubFolders = null;
    }

    #endregion [PUBLIC FUNCTIONS]

    #region [PUBLIC VARIABLES]

    public string ftpUrl
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return "";
        }

        return locFtpUrl;
      }
    }

    public string ftpUserName
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return "";
        }

        return locFtpUserName;
      }
    }

    public string ftpPassword
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return "";
        }

        return locFtpPassword;
      }
    }

    public string temporaryFolder
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return "";
        }

        return locTemporaryFolder;
      }
    }

    public string localFolder
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return "";
        }

        return locLocalFolder;
      }
    }

    public bool isFactory
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return false;
        }

        return locIsFactory;
      }
    }

    public CheckForUpdatesFolder[] subFolders
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return null;
        }

        return locSubFolders;
      }
    }

    #endregion [PUBLIC VARIABLES]
  }

  public class CheckForUpdates
  {
    #region [EVENTS]

    /// <summary>
    /// Raised with a file name and not_completed before each download. It is raised with "" and
    /// error_access_denied when a copy fails, and once more at the end with "" and the final
    /// status. The message argument keeps the last copy error, so later events repeat it.
    /// </summary>
    public delegate void CheckingFileEventHandler(string fileName, EnumCheckStatus En_CheckStatus, string str_ErrorMessage);
    public event CheckingFileEventHandler onCheckingFile;

    /// <summary>
    /// Receives the remote names, including any version or "_H" suffix, of every file copied
    /// locally. It is raised only when at least one file was copied.
    /// </summary>
    public delegate void SomethingUpdatedEventHandler(List<string> updatedFileNames);
    public event SomethingUpdatedEventHandler onSomethingUpdated;

    /// <summary>
    /// Receives the temporary path of a setup file. Raising it also stops the scan, and the file is
    /// left in the temporary folder.
    /// </summary>
    public delegate void NewProgramVersionEventHandler(string fileName);
    public event NewProgramVersionEventHandler onNewProgramVersion;

    #endregion [EVENTS]

    #region [CONSTANTS]

    private const string ERR_OBJECT_CLOSED = "'CheckForUpdates' object already closed";

    #endregion [CONSTANTS]

    #region [PRIVATE VARIABLES]

    private bool locClosing;
    /// <summary>
    /// Set by close() and when a setup file is found. The file loops and the FTP wait loops poll
    /// it.
    /// </summary>
    private bool locUpdateThreadStopRequest;
    /// <summary>
    /// Set to true by the worker as its last step, on both the normal and the exception path;
    /// close() waits for it.
    /// </summary>
    private bool locUpdateThreadStopStatus;
    private CheckForUpdatesInfos locInfo;

    /// <summary>
    /// Counts the downloads started so far; it is incremented before each one.
    /// </summary>
    private int locUpdateIndex;

    #endregion [PRIVATE VARIABLES]

    #region [CONSTRUCTORS/DESTRUCTORS]

    public CheckForUpdates(CheckForUpdatesInfos info)
    {
      locClosing = false;
      locUpdateThreadStopRequest = false;
      locUpdateThreadStopStatus = false;

      locInfo = info;

      locUpdateIndex = 0;

      // The check starts as soon as the object exists, so handlers attached after the constructor
      // returns can miss early events. The thread is a foreground thread, so the process keeps
      // running until the check ends.
      Thread updateThread = new Thread(checkForUpdate);
      updateThread.Start();
    }

    #endregion [CONSTRUCTORS/DESTRUCTORS]

    #region [PUBLIC FUNCTIONS]

    public void close()
    {
      if (locClosing)
      {
        RWLogger.LogError(ERR_OBJECT_CLOSED);
        return;
      }

      // Forzo la chiusura del thread.
      while (locUpdateThreadStopStatus == false)
      {
        locUpdateThreadStopRequest = true;
        Thread.Yield();
      }

      // Rimuovo la directory temporanea
      DirectoryInfo tempFolder = new DirectoryInfo(locInfo.temporaryFolder);

      // The folder is removed only when it is empty, so a setup file kept for onNewProgramVersion
      // is left in place.
      if ((tempFolder.Exists) && (tempFolder.GetFileSystemInfos().Length == 0))
      {
        Directory.Delete(locInfo.temporaryFolder, true);
      }

      locClosing = true;
    }

    #endregion [PUBLIC FUNCTIONS]

    #region [PUBLIC VARIABLES]

    public int updateIndex
    {
      get
      {
        if (locClosing)
        {
          RWLogger.LogError(ERR_OBJECT_CLOSED);
          return 0;
        }

        return locUpdateIndex;
      }
    }

    #endregion [PUBLIC VARIABLES]

    #region [PRIVATE FUNCTIONS]

    /// <summary>
    /// Worker body. It cleans old installers out of the temporary folder, connects, and for each
    /// eligible folder lists the files and decides per file whether to download. It then applies
    /// what is in the temporary folder, and finally reports one status plus the list of updated
    /// files.
    /// </summary>
    private void checkForUpdate()
    {
      EnumCheckStatus EnCheckStatus = EnumCheckStatus.undefined;
      bool b_FileFound = false;
      string str_ErrorMessage = string.Empty;

      try
      {
        Thread.CurrentThread.Name = "Check for updates";

        List<string> updatedFiles = new List<string>();

        // Verifica exe attuale
        var programVersion = Assembly.GetEntryAssembly().GetName().Version;

        // Verifica inizialmente assenza directory temporanea
        // In caso di assenza la crea
        if (!Directory.Exists(locInfo.temporaryFolder))
        {
          Directory.CreateDirectory(locInfo.temporaryFolder);
        }

        // Ripulisco la directory temporanea
        DirectoryInfo tempFolder = new DirectoryInfo(locInfo.temporaryFolder);

        if (tempFolder.Exists)
        {
          foreach (string ext in new string[] { "*.exe", "*.msi" })
          {
            foreach (FileInfo file in tempFolder.GetFiles(ext))
            {
              var fileVersion = getVersionFromFileName(file.Name);

              if (fileVersion <= programVersion)
              {
                try
                {
                  File.Delete(file.FullName);
                }
                catch (Exception ex)
                {
                  RWLogger.LogException(ex);
                }
              }
            }
          }
        }

        // .Result blocks the worker until connect() returns. A null or unconnected client both end
        // as error_ftp_connection.
        FtpClient ftpClient = connect(locInfo.ftpUrl, locInfo.ftpUserName, locInfo.ftpPassword).Result;

        if (ftpClient != null)
        {
          if (ftpClient.IsConnected)
          {
            // Scan di tutte sottocartelle: SetUp, Recipes, Files, etc...
            foreach (CheckForUpdatesFolder tFolder in locInfo.subFolders)
            {
              if ((!tFolder.factoryOnly) || (locInfo.isFactory))
              {
                // Percorso temporaneo
                string tempLocalPath = locInfo.temporaryFolder;

                // Percorso locale principale
                string mainLocalPath = locInfo.localFolder;

                // Percorso fisico della sotto cartella locale	
                // creando un nuovo URI combino i percorsi sistemando
                // in automatico i backslash e i dots (..\..\).
                string subLocalPath = tFolder.localFolder;

                // An empty path or "." uses the main folder itself. Otherwise the combined path is
                // normalized through Uri, so "C:\App\Bin" plus "..\Recipes" becomes
                // "C:\App\Recipes"; a relative main folder makes Uri throw, which ends in
                // error_catched.
                if (subLocalPath.Length > 0)
                {
                  if (!subLocalPath.Equals("."))
                  {
                    Uri newMainLocalPath = new Uri(Path.Combine(mainLocalPath, subLocalPath));
                    mainLocalPath = newMainLocalPath.LocalPath;
                  }
                }

                // Lista dei file sul ftp.
                List<string> ftpFiles = getFilesList(ftpClient, tFolder.remoteFolder.Trim(), tFolder.fileExtensions).Result;

                if (ftpFiles.Count > 0)
                {
                  b_FileFound = true;

                  // Verifica della necessità di aggiornamento per ogni file in lista.
                  foreach (string tFileName in ftpFiles)
                  {
                    // Il file locale.
                    string localFilePath = Path.Combine(mainLocalPath,
                                                        tFileName);

                    // Il file temporaneo			
                    string tempLocalFilePath = Path.Combine(locInfo.temporaryFolder,
                                                           tFileName);

                    string localFileNameWithoutHiddenAttrib;
                    string localFilePathWithoutHiddenAttrib;

                    // Check if current file to update is an hidden file
                    if (IsHiddenFile(tFileName))
                    {
                      // 1) Remove "_H" before .xyz file extension name in the filename path
                      localFileNameWithoutHiddenAttrib = RemoveAttribName(tFileName);
                      // 2) Recalc 'localFilePath'
                      localFilePathWithoutHiddenAttrib = Path.Combine(mainLocalPath, localFileNameWithoutHiddenAttrib);
                    }
                    else
                    {
                      localFilePathWithoutHiddenAttrib = localFilePath;
                    }

                    // No branch below changes this for filesWithVersionInside, so those files are
                    // downloaded on every check.
                    bool mustDownload = true;
                    Version ftpFileVersion;

                    if (tFolder.fileType == UpdateFileType.setupFiles)
                    {
                      // Setup file: il file di setup sara' ovviamente una versione diversa,
                      // quindi non mi serve controllarlo.
                      if (File.Exists(tempLocalFilePath))
                      {
                        mustDownload = false;
                      }
                      else
                      {
                        mustDownload = false;
                        ftpFileVersion = getVersionFromFileName(tFileName);

                        if (ftpFileVersion > programVersion)
                        {
                          mustDownload = true;
                        }
                      }
                    }
                    else if (tFolder.fileType == UpdateFileType.filesWithCurrentVersionInTheName)
                    {
                      // HMI/Recipes: sono file conteneneti la stessa versione del programma
                      //              quindi vanno controllati.
                      if (File.Exists(tempLocalFilePath))
                      {
                        mustDownload = false;
                      }
                      else
                      {
                        mustDownload = false;
                        ftpFileVersion = getVersionFromFileName(tFileName);

                        if ((ftpFileVersion.Major == programVersion.Major) &&
                            (ftpFileVersion.Minor == programVersion.Minor) &&
                            (ftpFileVersion.Build == programVersion.Build))
                        {
                          mustDownload = true;
                        } // if ((ftpFileVersion.Major == programVersion.Major)...
                      }
                    }

                    else if (tFolder.fileType == UpdateFileType.filesWithoutVersion)
                    {
                      // Files: sono file privi di versione: vanno verificati in maniera diversa
                      //        scarto i file che esistono e basta
                      if (File.Exists(localFilePath))
                      {
                        mustDownload = false;
                      }
                    }

                    // Verifica dell'esistenza del file nella directory temporanea...
                    if (mustDownload)
                    {
                      locUpdateIndex = locUpdateIndex + 1;
                      EnCheckStatus = EnumCheckStatus.not_completed;

                      onCheckingFile?.Invoke(tFileName,
                                             EnCheckStatus,
                                             str_ErrorMessage);

                      // ...Se non c'e' lo scarico direttamente...
                      getFile(ftpClient,
                              tFolder.remoteFolder.Trim(),
                              tFileName,
                              locInfo.temporaryFolder).Wait();

                      if (locUpdateThreadStopRequest)
                      {
                        break;
                      }
                    }

                    // ...poi sara' applicato l'update dal file in questa cartella.

                    // update the current file?
                    if (File.Exists(tempLocalFilePath))
                    {
                      bool canUpgrade = false;
                      bool deleteTemp = true;

                      if (tFolder.fileType == UpdateFileType.setupFiles)
                      {
                        deleteTemp = false;
                        // se sono in presenza di un setup lo avvio e basta
                        locUpdateThreadStopRequest = true;

                        // The scan ends after this file, and deleteTemp keeps the installer so a
                        // handler can launch it.
                        onNewProgramVersion?.Invoke(tempLocalFilePath);
                      }
                      else if (tFolder.fileType == UpdateFileType.filesWithoutVersion)
                      {
                        // File (Host): sono file privi di versione, se il file non esiste 
                        // lo copio e basta.
                        canUpgrade = true;
                      }
                      else if (tFolder.fileType == UpdateFileType.filesWithCurrentVersionInTheName)
                      {
                        // HMI/Recipes: Rimuovo il suffisso versione dei file.
                        if (mustDownload)
                        {
                          // Rimuovo la versione dal nome del file temporaneo,
                          tempLocalFilePath = removeVersionFromFileName(tempLocalFilePath, true);
                          // rimuovo sempre la versione dal path del file locale.
                          localFilePath = removeVersionFromFileName(localFilePath, false);

                          canUpgrade = true;

                          // if the local file already exists, check whether file level is the same
                          if (File.Exists(localFilePath))
                          {
                            // The text format is tried first and XML only when it yields -1. A
                            // local level of 5 blocks a download of level 5 but not of level 6. An
                            // unreadable local level lets the copy go ahead, while an unreadable
                            // downloaded level (-1) does not.
                            int localLevel = getTextFileLevel(localFilePath);

                            if (localLevel >= 0)
                            {
                              // got it from a text file
                              if (getTextFileLevel(tempLocalFilePath) <= localLevel)
                              {
                                // same file level, do not copy
                                canUpgrade = false;
                              }
                            }
                            else
                            {
                              localLevel = getXmlFileLevel(localFilePath);

                              if (localLevel >= 0)
                              {
                                // got it from a XML file
                                if (getXmlFileLevel(tempLocalFilePath) <= localLevel)
                                {
                                  // same file level, do not copy
                                  canUpgrade = false;
                                }
                              }
                            }
                          }
                        }
                      }
                      else if (tFolder.fileType == UpdateFileType.filesWithVersionInside)
                      {
                        // Host: sono file con la versione all'interno: lo copio se e' una versione diversa
                        // quindi la versione e' differente...
                        canUpgrade = true;

                        // The existing file is looked up under its name without "_H", the same
                        // name the hidden copy will get.
                        if (File.Exists(localFilePathWithoutHiddenAttrib))
                        {
                          int localLevel = getTextFileLevel(localFilePathWithoutHiddenAttrib);

                          if (localLevel >= 0)
                          {
                            // got it from a text file
                            if (getTextFileLevel(tempLocalFilePath) <= localLevel)
                            {
                              // same file level, do not copy
                              canUpgrade = false;
                            }
                          }
                          else
                          {
                            localLevel = getXmlFileLevel(localFilePathWithoutHiddenAttrib);

                            if (localLevel >= 0)
                            {
                              // got it from a XML file
                              if (getXmlFileLevel(tempLocalFilePath) <= localLevel)
                              {
                                // same file level, do not copy
                                canUpgrade = false;
                              }
                            }
                          }
                        }
                      }

                      // Eseguo Upgarde da file temporaneo a file corrente (se necessario)
                      if (canUpgrade)
                      {
                        if (!Directory.Exists(mainLocalPath))
                          Directory.CreateDirectory(mainLocalPath);

                        // Check for hidden read-only attribute
                        try
                        {
                          if (File.Exists(localFilePathWithoutHiddenAttrib))
                          {
                            // Toglimi sto fastidio...
                            if (File.GetAttributes(localFilePathWithoutHiddenAttrib) != FileAttributes.Normal)
                            {
                              File.SetAttributes(localFilePathWithoutHiddenAttrib, FileAttributes.Normal);
                            }
                          }

                          if (IsHiddenFile(tempLocalFilePath))
                          {
                            // 1) Remove "_H" before .xyz file extension name in the temp filename path
                            string tempLocalFileNameWithoutHiddenAttrib;
                            // RemoveAttribName returns a bare name here, so it is combined again
                            // with the temporary folder.
                            tempLocalFileNameWithoutHiddenAttrib = RemoveAttribName(tempLocalFilePath);

                            // 2) Copy temp file to temp directory excluding "hidden" attribute
                            string tempFileToRename = Path.Combine(tempLocalPath, tempLocalFileNameWithoutHiddenAttrib);

                            if (File.Exists(tempFileToRename))
                            {
                              File.Delete(tempFileToRename);
                            }

                            // The file is renamed inside the temporary folder first; any older
                            // file with that name is removed so the move cannot fail on an
                            // existing target.
                            File.Move(tempLocalFilePath, tempFileToRename);

                            // 2.5.) Prima di riscrivere il file dalla cartella temp alla 
                            // cartella di destinazione, cancello quest'ultimo se è presente.
                            if (File.Exists(localFilePathWithoutHiddenAttrib))
                            {
                              File.Delete(localFilePathWithoutHiddenAttrib);
                            }

                            // 3) and then move back to target directory and set hidden attribute
                            File.Move(tempFileToRename, localFilePathWithoutHiddenAttrib);
                            // The file ends up with only the Hidden attribute, replacing any it
                            // had before.
                            File.SetAttributes(localFilePathWithoutHiddenAttrib, FileAttributes.Hidden);
                          }
                          else
                          {
                            // File to update is not hidden
                            File.Copy(tempLocalFilePath,
                                      localFilePath,
                                      true);
                          }

                          // The remote name is recorded, not the local path.
                          updatedFiles.Add(tFileName);
                        }
                        catch (Exception ex)
                        {
                          // Any failure while copying is logged and reported, and the scan goes on
                          // with the next file; the final status can still be a completed_OK
                          // value.
                          RWLogger.LogException(ex);
                          EnCheckStatus = EnumCheckStatus.error_access_denied;
                          str_ErrorMessage = ex.Message;

                          onCheckingFile?.Invoke("",
                                                 EnCheckStatus,
                                                 str_ErrorMessage);
                        }

                      }

                      // se non posso scrivere il file lo tolgo dalla directory temporanea
                      // altrimenti alla prossima scrittura il file rimane a zero mentre
                      // rimane di dimensione corretta.
                      if (File.Exists(tempLocalFilePath) && deleteTemp == true)
                      {
                        try
                        {
                          File.Delete(tempLocalFilePath);
                        }
                        catch (Exception ex)
                        {
                          RWLogger.LogException(ex);
                        }
                      }
                    }
                    // These checks carry a stop request out of the file loop, then out of the
                    // folder loop. The status and final events are still produced.
                    if (locUpdateThreadStopRequest)
                    {
                      break;
                    }
                  }
                  if (locUpdateThreadStopRequest)
                  {
                    break;
                  }
                }
              }
              if (locUpdateThreadStopRequest)
              {
                break;
              }
            }

            // Nel caso in cui non sono stati trovati file.
            if (!b_FileFound)
            {
              EnCheckStatus = EnumCheckStatus.error_no_files;
            }
            else if (updatedFiles.Count > 0)
            {
              EnCheckStatus = EnumCheckStatus.completed_OK_some_updated;
            }
            else
            {
              EnCheckStatus = EnumCheckStatus.completed_OK_already_updated;
            }
          }
          else
          {
            EnCheckStatus = EnumCheckStatus.error_ftp_connection;
          }
        }
        else
        {
          EnCheckStatus = EnumCheckStatus.error_ftp_connection;
        }

        ftpClient?.Dispose();

        // Messaggio di fine controllo...
        onCheckingFile?.Invoke("",
                               EnCheckStatus,
                               str_ErrorMessage);

        if (updatedFiles.Count > 0)
        {
          // Aggiornamento effettuato...
          onSomethingUpdated?.Invoke(updatedFiles);
        }

        // Thread finito...
        locUpdateThreadStopStatus = true;
      }
      catch (Exception ex)
      {
        // onSomethingUpdated is not raised on this path, even if some files were already copied.
        // The stop status is still set so close() does not wait forever.
        RWLogger.LogException(ex);
        EnCheckStatus = EnumCheckStatus.error_catched;

        onCheckingFile?.Invoke("",
                               EnCheckStatus,
                               str_ErrorMessage);

        locUpdateThreadStopStatus = true;
      }
    }

    /// <summary>
    /// Everything after the first dot of the file name: "a.tar.gz" gives "tar.gz". A name with no
    /// dot, or with only a leading dot, is returned whole.
    /// </summary>
    private string getMultiDottedExtension(string filename)
    {
      string name = Path.GetFileName(filename);
      int dotIndex = name.IndexOf('.');

      if (dotIndex > 0)
      {
        name = name.Substring(dotIndex + 1);
      }

      return name;
    }

    /// <summary>
    /// Keeps the directory and cuts the file name at its first dot, so "C:\T\Rec_1_2.v2.xml" gives
    /// "C:\T\Rec_1_2". A name starting with a dot leaves just the directory.
    /// </summary>
    private string getFileNameWithoutMultiDottedExtension(string filename)
    {
      string directory = Path.GetDirectoryName(filename);
      string nameExt = Path.GetFileName(filename);
      int dotIndex = nameExt.IndexOf('.');

      if (dotIndex == 0)
      {
        nameExt = "";
      }
      else if (dotIndex > 0)
      {
        nameExt = nameExt.Substring(0, dotIndex);
      }

      filename = Path.Combine(directory, nameExt);

      return filename;
    }

    /// <summary>
    /// Restituisce la versione di un determinato file.
    /// </summary>
    /// <param name="filename">Nome del file.</param>
    /// <returns></returns>
    private Version getVersionFromFileName(string filename)
    {
      Version versionOut = new Version(0, 0, 0, 0);
      int indexOffs = 0;

      if (filename == null)
      {
        return versionOut;
      }

      filename = getFileNameWithoutMultiDottedExtension(filename);

      string[] parts = filename.Split('_');

      if (parts.Length < 4)
      {
        return versionOut;
      }

      // Accepted forms are "<ProductName>_M_m_b", "X_<ProductName>_M_m_b" and
      // "X_<ProductName>_Ver_M_m_b", with the product compared case-insensitively. For example,
      // "Rec_<ProductName>_Ver_3_4_1" shifts the numbers by 2 and needs 6 parts; further parts are
      // ignored.
      if (string.Compare(parts[0], Application.ProductName, true) != 0)
      {
        if (string.Compare(parts[1], Application.ProductName, true) != 0)
        {
          return versionOut;
        }
        if (string.Compare(parts[2], "Ver", true) != 0)
        {
          indexOffs = 1;
        }
        else
        {
          indexOffs = 2;
        }
      }

      if (parts.Length < 4 + indexOffs)
      {
        return versionOut;
      }

      int major = 0;

      if (!int.TryParse(parts[1 + indexOffs], out major))
      {
        return versionOut;
      }

      int minor = 0;

      if (!int.TryParse(parts[2 + indexOffs], out minor))
      {
        return versionOut;
      }

      int build = 0;

      if (!int.TryParse(parts[3 + indexOffs], out build))
      {
        return versionOut;
      }

      versionOut = new Version(major, minor, build, 0);

      return versionOut;
    }

    /// <summary>
    /// Rimuove le sottostringhe (ed eventualmente) rinomina i file.
    /// </summary>
    /// <param name="filename">[In] name from which I need to remove string.
    ///                    [Out} Name of the file.</param>
    /// <param name="renameFile">Rename file.</param>
    /// <returns></returns>
    private string removeVersionFromFileName(string filename, bool renameFile)
    {
      if (filename == null)
      {
        return null;
      }

      // With "C:\Tmp\Recipes_<ProductName>_3_4_1.xml" the extension is "xml", and the result below
      // is "C:\Tmp\Recipes.xml". A name without an underscore keeps its name.
      string extension = getMultiDottedExtension(filename);
      string nameExt = getFileNameWithoutMultiDottedExtension(filename);
      // The version starts at the first underscore of the file name, not of its folders.
      int underscoreIndex = nameExt.IndexOf('_', nameExt.Length - Path.GetFileName(nameExt).Length);

      if (underscoreIndex >= 0)
      {
        nameExt = nameExt.Substring(0, underscoreIndex);
      }

      string filenameTmp = nameExt + "." + extension;

      if (renameFile)
      {
        try
        {
          // File.Move throws when the target already exists. The original path is then returned,
          // so the caller keeps working with the versioned file.
          File.Move(filename,
                    filenameTmp);
        }
        catch (Exception ex)
        {
          RWLogger.LogException(ex);
          filenameTmp = filename;
        }
      }

      return filenameTmp;
    }

    /// <summary>
    /// Returns the integer after FILELEVEL in the first such line of a [CONFIG] section, for
    /// example "FileLevel=7" under "[Config]", matched case-insensitively. It returns -1 when the
    /// file cannot be read, there is no section, another "[" line comes first, or the value is
    /// malformed.
    /// </summary>
    private int getTextFileLevel(string fileName)
    {
      string[] lines;

      try
      {
        lines = File.ReadAllLines(fileName);
      }
      catch (Exception)
      {
        return -1;
      }

      bool inCONFIG = false;

      foreach (string line in lines)
      {
        string lineValue = line.Trim().ToUpper();

        if (!inCONFIG)
        {
          if (lineValue.Contains("[CONFIG]"))
          {
            inCONFIG = true;
          }
        }
        else
        {
          if (lineValue.Contains("FILELEVEL"))
          {
            // Anything other than exactly two parts, or a second part that int.TryParse rejects,
            // stops the search with -1.
            string[] tmp = StringUtil.splitOnFirstEqual(lineValue);

            if (tmp.Length != 2)
              break;

            int fileLevel;

            if (!int.TryParse(tmp[1], out fileLevel))
              break;

            return fileLevel;
          }
          else if (lineValue.Contains("["))
          {
            break;
          }
        } // if (!inCONFIG)
      } // foreach (string line in lines)

      return -1;
    }

    /// <summary>
    /// Reads the level attribute of &lt;FileLevel&gt; under a root &lt;PLC&gt;, or of a root
    /// &lt;Messages&gt; element. Load errors, missing nodes and non-integer values all give -1.
    /// </summary>
    private int getXmlFileLevel(string fileName)
    {
      XmlDocument doc = new XmlDocument();

      try
      {
        doc.Load(fileName);

        XmlNode fileLevelNode = null;

        XmlNode xmlNode = doc.SelectSingleNode("PLC");

        if (xmlNode != null)
        {
          fileLevelNode = xmlNode.SelectSingleNode("FileLevel");
        }
        else
        {
          fileLevelNode = doc.SelectSingleNode("Messages");
        }

        if (fileLevelNode != null)
        {
          XmlAttribute attribute = fileLevelNode.Attributes["level"];

          if (attribute != null)
          {
            int fileLevel;

            if (int.TryParse(attribute.Value, out fileLevel))
            {
              return fileLevel;
            }
          }
        }
      }
      catch (Exception)
      {
      } // try

      return -1;
    }

    private async Task<FtpClient> connect(string ftpHost, string userName, string password)
    {
      var client = new FtpClient(ftpHost);
      client.Credentials = new System.Net.NetworkCredential(userName, password);

      using (var cancellationTokenSource = new CancellationTokenSource())
      {
        try
        {
          // The loop polls the task and the stop flag so close() can cancel the connection.
          // Everything before the await runs synchronously, which lets the caller use .Result.
          using (var connectTask = client.ConnectAsync(cancellationTokenSource.Token))
          {
            // Forzo la chiusura in caso.
            while (true)
            {
              if ((connectTask.IsCompleted) || (connectTask.IsCanceled))
              {
                break;
              }
              else if (locUpdateThreadStopRequest)
              {
                cancellationTokenSource.Cancel();
              }
            }

            // Awaiting a completed task rethrows its failure, which the catch turns into a null
            // client. A cancelled attempt returns the client unconnected.
            if (!connectTask.IsCanceled)
            { await connectTask; }
          }
        }
        catch (Exception ex)
        {
          RWLogger.LogException(ex);
          client.Dispose();
          client = null;
        }
      }

      return client;
    }

    private async Task<List<string>> getFilesList(FtpClient ftpClient, string ftpFolder, string[] fileExtensions)
    {
      List<string> files = new List<string>();

      if (ftpClient == null)
      {
        return files;
      }

      if (!ftpClient.IsConnected)
      {
        return files;
      }

      FtpListItem[] listing = null;

      using (var cancellationTokenSource = new CancellationTokenSource())
      {
        try
        {
          // The same polling and cancellation scheme as in connect().
          using (var listingTask = ftpClient.GetListingAsync(ftpFolder, cancellationTokenSource.Token))
          {
            // Forzo la chiusura in caso.
            while (true)
            {
              if ((listingTask.IsCompleted) || (listingTask.IsCanceled))
              {
                break;
              }
              else if (locUpdateThreadStopRequest)
              {
                cancellationTokenSource.Cancel();
              }
            }

            if (!listingTask.IsCanceled)
            {
              listing = await listingTask;
            }
          }
        }
        catch (Exception ex)
        {
          RWLogger.LogException(ex);
        }
      }

      if (listing != null)
      {
        foreach (FtpListItem file in listing)
        {
          foreach (string ext in fileExtensions)
          {
            // Each entry is added at most once even if several extensions match: ".xml" accepts
            // "Recipes_<ProductName>_3_4_1.XML". Only names are returned, not paths.
            if (file.Name.ToUpper().EndsWith(ext.ToUpper()))
            {
              files.Add(file.Name);
              break;
            }
          }
        }
      }

      return files;
    }

    private async Task<bool> getFile(FtpClient ftpClient, string ftpFolder, string filename, string localFolder)
    {
      bool ret = false;

      if (ftpClient == null)
      {
        return ret;
      }

      if (!ftpClient.IsConnected)
      {
        return ret;
      }

      string fileouttmp = Path.Combine(localFolder, filename);

      // FileMode.Create creates the local file, or empties an existing one, before the transfer
      // starts.
      using (FileStream fs = new FileStream(fileouttmp, FileMode.Create))
      {
        using (var cancellationTokenSource = new CancellationTokenSource())
        {
          try
          {
            string inFileName = ftpFolder + "/" + filename;

            using (var downloadTask = ftpClient.DownloadAsync(fs, inFileName, 0, null, cancellationTokenSource.Token))
            {
              // Forzo la chiusura in caso.
              while (true)
              {
                if ((downloadTask.IsCompleted) || (downloadTask.IsCanceled))
                {
                  break;
                }
                else if (locUpdateThreadStopRequest)
                {
                  cancellationTokenSource.Cancel();
                }
              }

              if (!downloadTask.IsCanceled)
              {
                ret = await downloadTask;
              }
            }
          }
          catch (Exception ex)
          {
            RWLogger.LogException(ex);
          }
        }
      }

      // A failed download leaves no empty or partial file to be copied or launched.
      if (!ret)
      {
        // This runs after the stream is disposed, so the file is no longer open. It also covers a
        // cancelled download.
        File.Delete(fileouttmp);
      }

      return ret;
    }

    /// <summary>
    /// Check if provided filename is hidden, i.e contains "_H" before file extension suffix: XYZ_H.csv
    /// </summary>
    /// <param name="str_FileName">File name</param>
    /// <returns>True if is it hidden file</returns>
    private bool IsHiddenFile(string str_FileName)
    {
      // If (Hidden) file must be named like: XYZ_H.csv
      // Determine if the file has the attribute (name is terminated with +"_H")
      bool b_ReturnValue = false;
      // Only the last extension is stripped, and the name must be longer than two characters:
      // "Cfg_h.ini" is hidden, "_H.ini" is not.
      string str_FilenameNoExt = Path.GetFileNameWithoutExtension(str_FileName);
      int i_Len = str_FilenameNoExt.Length;

      if (i_Len > 2)
      {
        if (string.Compare(str_FilenameNoExt.Substring(i_Len - 2, 2), "_H", true) == 0)
        {
          b_ReturnValue = true;
        }
      }

      return b_ReturnValue;
    }

    /// <summary>
    /// Remove file attrib named "_H" from the file path
    /// </summary>
    /// <param name="str_FileName">File name</param>
    /// <returns></returns>
    private string RemoveAttribName(string str_FileName)
    {
      // For a hidden name this returns only the file name without "_H", dropping any directory:
      // "C:\Tmp\Cfg_H.ini" gives "Cfg.ini". Any other input comes back unchanged, full path
      // included.
      string str_ReturnValue = string.Empty;

      try
      {
        str_ReturnValue = str_FileName;
        string str_FilenameNoExt = Path.GetFileNameWithoutExtension(str_FileName);
        string str_FileExt = Path.GetExtension(str_FileName);
        int i_Len = str_FilenameNoExt.Length;

        // Determine if the full file name has the hidden attribute
        if (i_Len > 2)
        {
          // Delete "_H" from the file path
          if (string.Compare(str_FilenameNoExt.Substring(i_Len - 2, 2), "_H", true) == 0)
          {
            str_ReturnValue = str_FilenameNoExt.Substring(0, i_Len - 2) + str_FileExt;
          }
        }
      }
      catch (Exception ex)
      {
        RWLogger.LogException(ex);
      }

      return str_ReturnValue;
    }

    #endregion [PRIVATE FUNCTIONS]
  }
}
