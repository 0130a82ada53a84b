namespace Galtarix.Connector.TotalAgility.UI
{
	using System.Globalization;
	using System;
	using System.Linq;
	using System.Collections.Generic;
	using System.Collections;
	using System.ComponentModel;
	using System.Diagnostics;
	using System.Drawing;
	using System.IO;
	using System.Text;
	using System.Windows.Forms;

	using Galtarix.Connector.TotalAgility.Configuration;
	using Galtarix.Connector.TotalAgility.Extensions;
	using Galtarix.Connector.TotalAgility.Runtime;
	using Galtarix.Connector.TotalAgility.ServiceClient;

	using Galtarix.ReleaseLib;

	/// <summary>
	/// The user interface for the Total Agility Export Connector task module.
	/// </summary>
	public class ConfigDialog : Form
	{
        /// <summary>
        /// The double slash.
        /// </summary>
        private const string DoubleSlash = @"\\";
        /// <summary>
        /// The supported uri schemes.
        /// </summary>
        private static readonly string[] SupportedUriSchemes = new string[] { Uri.UriSchemeHttp, Uri.UriSchemeHttps };

        /// <summary>
        /// The Logger.
        /// </summary>
        private static readonly Galtarix.Connector.TotalAgility.Diagnostics.Logger Logger  = Galtarix.Connector.TotalAgility.Diagnostics.Logger.GetAssemblyLogger<ConfigDialog>();

        /// <summary>
        /// The _validated complex values.
        /// </summary>
        private readonly Dictionary<string, string> _validatedComplexValues = new Dictionary<string, string>();
        /// <summary>
	    ///   The pages within the user interface. These values will apply 
        ///   to both the page index and the Selected Page in the HelpProvider control.
        /// </summary>
        public enum ConfigPages
        {
            /// <summary>
            /// The server page.
            /// </summary>
            ServerPage = 0, 

            /// <summary>
            /// The storage page.
            /// </summary>
            StoragePage, 

            /// <summary>
            /// The process page.
            /// </summary>
            ProcessPage,

            /// <summary>
            /// The document page.
            /// </summary>
            DocumentPage,
        }

        /// <summary>
        /// The _data storage.
        /// </summary>
        private readonly IScriptDataStorage _dataStorage;

        /// <summary>
        /// The _config data.
        /// </summary>
        private readonly ConfigurationData _configData;

        /// <summary>
        /// The _server connector.
        /// </summary>
        private readonly ITAConnector _serverConnector;

        /// <summary>
        /// The exports values menu.
        /// </summary>
        private ExportValuesMenu _exportValuesMenu;
        /// <summary>
        ///  The _allow to close dialog.
        /// </summary>
        private bool _allowToCloseDialog;

        /// <summary>
        /// The _initial update.
        /// </summary>
        private bool _initialUpdate;
        
        /// <summary>
        ///  The _service link.
        /// </summary>
        private string _serviceLink;

        /// <summary>
        /// The _links changed.
        /// </summary>
        private bool _linksChanged;

        /// <summary>
        /// The _document field links changed.
        /// </summary>
        private bool _documentFieldLinksChanged;

        /// <summary>
        /// The _current document fields.
        /// </summary>
        private List<TADocumentField> _currentDocumentFields;

        /// <summary>
        /// The _server url has changed.
        /// </summary>
        private bool _serverUrlHasChanged;

        /// <summary>
        /// Initializes a new instance of the <see cref="ConfigDialog"/> class.
        /// </summary>
        /// <param name="dataStorage">
        /// The data Storage.
        /// </param>
        /// <param name="serverConnector">
        /// The server Connector.
        /// </param>
        public ConfigDialog(IScriptDataStorage dataStorage, ITAConnector serverConnector)
        {
            // Both collaborators are checked before anything else, because every loader and
            // handler below calls them.
            if (dataStorage == null)
            {
                throw new ArgumentNullException("dataStorage");
            }

            if (serverConnector == null)
            {
                throw new ArgumentNullException("serverConnector");
            }

            this._dataStorage = dataStorage;
            this._serverConnector = serverConnector;

            // The flag stays set while the designer code and the loaders write control values, so
            // TextChanged handlers such as OnExporterNameChanged and OnURLChanged return early
            // instead of copying those values back into the configuration.
            this._initialUpdate = true;
            InitializeComponent();
            // The configuration is loaded after InitializeComponent because the loaders write into
            // the controls it creates.
            this._configData = this._dataStorage.Load();

            LoadServerTabConfig();
            // These Init calls only prepare controls: AutoSize settings and link editors bound to
            // SetupDataAdapter. The values for those pages come later from
            // LoadExportImagesTabConfig and LoadProcessesTabConfig.
            InitExportImagesTab();
            InitTADocumentTab();
            InitProcessesTab();

            // Setting the authentication radio buttons in LoadServerTabConfig raises
            // OnWebServiceAuthTypeChanged. That handler has no _initialUpdate guard and calls
            // SetDataChanged, so Apply is switched off here and the dialog opens with nothing
            // pending.
            this.buttonApply.Enabled = false;
            // A freshly opened dialog has no URL edit yet, so LoadProcesses must not ask whether
            // to keep the selected process.
            this._serverUrlHasChanged = false;

            this._initialUpdate = false;
        }


        /// <summary>
        /// Gets the selected process.
        /// </summary>
        private TAProcess SelectedProcess
        {
            get
            {
                // Null when nothing is selected or the item is not a TAProcess; InitVariables
                // treats null as no process and clears the variable rows.
                return this.comboBoxProcesses.SelectedItem as TAProcess;
            }
        }

        #region Protected member functions

        /// <summary>
        /// Returns the exports values menu.
        /// </summary>
        /// <returns>
        /// Exports Values Menu setup for use.
        /// </returns>
        protected virtual ExportValuesMenu GetExportValuesMenu()
		{
			// Built on first use, then shared by the image file name control, the case reference
			// control and the folder dialog, all bound to the same SetupDataAdapter.
			if (this._exportValuesMenu == null)
			{
				this._exportValuesMenu = new ExportValuesMenu();
			    this._exportValuesMenu.Init(this._dataStorage.SetupDataAdapter);
			}

			return this._exportValuesMenu;
		}

		/// <summary>
		/// Returns object property value.
		/// </summary>
		/// <typeparam name="T">
		/// Type of return value.
		/// </typeparam>
		/// <param name="target">
		/// The target from which request property.
		/// </param>
		/// <param name="propertyName">
		/// The property Name.
		/// </param>
		/// <returns>
		/// Property value of T type.
		/// </returns>
		protected virtual T RetrieveProperty<T>(object target, string propertyName)
		{
			// Reads a named property from a release library object; CreateImageType reads Type,
			// Description and MultiplePage this way.
			return ReleaseDataHelper.RetrieveProperty<T>(target, propertyName);
		}

		/// <summary>
		/// Called when [log on data changed].
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The <see cref="EventArgs"/> instance containing the event data.
		/// </param>
		protected virtual void OnLogOnDataChanged(object sender, EventArgs e)
		{
			// Any change to logon data drops the session. The next LogonTAServer call then
			// connects with the new values and reloads the storage and process pages, instead of
			// returning early on Connected.
			this._serverConnector.LogOff();
			this.SetDataChanged();
		}

		/// <summary>
		/// Handles click event for OK button.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The <see cref="EventArgs"/> instance containing the event data.
		/// </param>
		protected virtual void OnButtonOkClick(object sender, EventArgs e)
		{
			// The form closes with OK only after the data is applied: Mono raises the close events
			// (and so the log-off) as soon as DialogResult is set, so buttonOK carries none.
			// A validation error, a failed logon or a warning answered with Cancel keeps the
			// dialog open. Anything already saved by ApplyConfigData stays saved.
			this.ApplyConfigData();

			if (this._allowToCloseDialog)
			{				
				this.DialogResult = DialogResult.OK;
			}
		}

	    /// <summary>
	    /// Launches the appropriate help file.
	    /// </summary>
	    /// <param name="sender">
	    /// The sender.
	    /// </param>
	    /// <param name="e">
	    /// The <see cref="EventArgs"/> instance containing the event data.
	    /// </param>
	    protected virtual void OnButtonHelpClick(object sender, EventArgs e)
	    {
	        // The help file is looked up in the folder of this assembly, with the file name taken
	        // from a resource chosen by the current tab.
	        string helpFilePath = Path.GetDirectoryName(this.GetType().Assembly.Location);
	        string helpFileName = string.Empty;
	        // The cast relies on the ConfigPages values matching the order in which tabs are added
	        // to tabControlPages: server (tabPage1), storage (tabPage3), process (tabPage2),
	        // document (tabPage4).
	        switch ((ConfigPages)this.tabControlPages.SelectedIndex)
	        {
	            case ConfigPages.ServerPage:
	                helpFileName = Properties.Resources.ServerTabHelpLocation;
	                break;
	            case ConfigPages.StoragePage:
	                helpFileName = Properties.Resources.ImageStorageTabHelpLocation;
	                break;
	            case ConfigPages.DocumentPage:
	                helpFileName = Properties.Resources.DocumentTabHelpLocation;
	                break;
	            case ConfigPages.ProcessPage:
	                helpFileName = Properties.Resources.MappingTabHelpLocation;
	                break;
                default:
                    // Reached only for a tab index outside 0 to 3.
                    throw new Exception("Invalid page index");
	        }

	        try
	        {
	            // Process.Start opens the file with its associated program. A missing file or a
	            // missing association raises Win32Exception, which is shown as a message instead
	            // of being propagated.
	            Process.Start(Path.Combine(helpFilePath, helpFileName));
	        }
	        catch (Win32Exception)
	        {
	            this.ShowErrorMessage(Properties.Resources.HelpCantBeFound);
	        }
	    }

	    /// <summary>
		/// Handles click event for CANCEL button.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The <see cref="EventArgs"/> instance containing the event data.
		/// </param>
		protected virtual void OnButtonCancelClick(object sender, EventArgs e)
		{
			// buttonCancel carries DialogResult.Cancel, so the form closes without applying
			// anything; OnFormClosed then logs off.
			this._allowToCloseDialog = true;
		}

		/// <summary>
		/// Handles click event for APPLY button.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The <see cref="EventArgs"/> instance containing the event data.
		/// </param>
		protected virtual void OnButtonApplyClick(object sender, EventArgs e)
		{
			this.ApplyConfigData();
			// Apply stays enabled when ApplyConfigData did not allow closing: after a validation
			// error, a failed logon, or a warning answered with Cancel. In the last case the
			// configuration has already been saved.
			this.buttonApply.Enabled = !this._allowToCloseDialog;
		}

		/// <summary>
		/// Logs off the TotalAgility service when the configuration dialog closes.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The <see cref="FormClosedEventArgs"/> instance containing the event data.
		/// </param>
		protected virtual void OnFormClosed(object sender, FormClosedEventArgs e)
		{
			// Cancel, OK and the window close box all end the server session here.
			this._serverConnector.LogOff();
		}

		/// <summary>
		/// Validates the configuration page on exit.
		/// </summary>
		/// <param name="sender">
		/// Standard event signature (unused).
		/// </param>
		/// <param name="e">
		/// The event arguments.
		/// </param>
		protected virtual void OnDeselectingConfigPage(object sender, TabControlCancelEventArgs e)
		{
			// TabPageIndex is the index of the page being left, not the one being entered.
			var closingPage = (ConfigPages)e.TabPageIndex;
			switch (closingPage)
			{
			    case ConfigPages.ServerPage:
			        // Leaving the server page requires a working connection. LogonTAServer returns
			        // true at once when connected; otherwise it logs on and reloads the storage
			        // and process pages. On failure, cancelling keeps the user on the server page.
			        if (!this.LogonTAServer())
                    {
			            e.Cancel = true;
			        }

			        break;
			}
		}

		/// <summary>
		/// Validates the configuration page on entry.
		/// </summary>
		/// <param name="sender">
		/// Standard event signature (unused).
		/// </param>
		/// <param name="e">
		/// The event arguments.
		/// </param>
		protected virtual void OnSelectingConfigPage(object sender, TabControlCancelEventArgs e)
		{
			// The document page depends on a chosen process, so entry is refused while the
			// configured process has no Id.
			if (e.TabPageIndex == (int)ConfigPages.DocumentPage && 
				string.IsNullOrEmpty(this._configData.Process.Id))
			{
				this.ShowErrorMessage(Properties.Resources.CantSetDocumentType);
				e.Cancel = true;
				return;
			}

			// A process without a document variable still lets the page open, after a warning;
			// LoadTADocumentForProcess has already cleared and disabled its controls.
			if (e.TabPageIndex == (int)ConfigPages.DocumentPage && !this._configData.ProcessAcceptDocument)
			{
				this.ShowWarningMessage(Properties.Resources.UnableToConfigureDocuments, MessageBoxButtons.OK);
			}
		}

        /// <summary>
        /// Displays a help file in response to a user help request.
        /// </summary>
        /// <param name="sender">
        /// The sender.
        /// </param>
        /// <param name="hlpevent">
        /// The hlpevent.
        /// </param>
        protected void OnHelpRequested(object sender, HelpEventArgs hlpevent)
        {
            // F1 shows the same page-specific help as the Help button. Marking the event handled
            // stops the form's default help processing.
            OnButtonHelpClick(sender, hlpevent);
            hlpevent.Handled = true;
        }

		/// <summary>
		/// called by event on change. set data change and update related controls.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The e.
		/// </param>
		protected void OnChangeStoragePageSettings(object sender, EventArgs e)
		{
			// Every storage page change rebuilds the storage folder links from the root folder
			// text, so the stored links match the text box; SetExportImagesConfigData validates
			// those links, not the text.
			this.CreateFolderLinks();
			this.SetDataChanged();
		}

        /// <summary>
        /// Shows the message.
        /// </summary>
        /// <param name="messageText">The messageText.</param>
        /// <param name="buttons">The buttons.</param>
        /// <param name="msgIcon">The msgIcon.</param>
        /// <returns>DialogResult.</returns>
        protected virtual DialogResult ShowMessage(String messageText, MessageBoxButtons buttons, MessageBoxIcon msgIcon)
        {
            // Every message box in the dialog goes through this virtual method with the shared
            // title resource, so a subclass can change how messages are shown or answered.
            return MessageBox.Show(messageText, Properties.Resources.MessageBoxTitle, buttons, msgIcon);
        }
        #endregion

        #region Private functions

        /// <summary>
        /// Create image type from API object.
        /// </summary>
        /// <param name="imageType">
        /// The image Type.
        /// </param>
        /// <returns>
        /// The ImageType object.
        /// </returns>
        private ImageType CreateImageType(Object imageType)
        {
            // The third argument is true only when MultiplePage equals 1; any other value gives
            // false.
            return new ImageType(RetrieveProperty<int>(imageType, "Type"), RetrieveProperty<string>(imageType, "Description"), RetrieveProperty<int>(imageType, "MultiplePage") == 1);
        }

        /// <summary>
        /// Validates the complex value.
        /// </summary>
        /// <param name="sourceText">The sourceText.</param>
        /// <param name="destinationID">The destinationID.</param>
        /// <param name="tapLinksControl">The tapLinksControl.</param>
        private void ValidateComplexValue(string sourceText, string destinationID, Galtarix.TAPCommon.TAPControls.TAPLinks tapLinksControl)
        {
            /*Complex TA variables (list of complex, grid, multifield) correspond to one KC table and cannot be mapped to several values. */
            if (string.IsNullOrEmpty(sourceText))
            {
                // An empty mapping is accepted without any lookup.
                return;
            }
            var isTableRelatedField = false;
            string sourceField = this._dataStorage.GetRelatedIndexFieldName(sourceText);
            IndexField galtarixField = this._dataStorage.GetIndexField(sourceField);
            if (galtarixField != null)
            {
                // A source counts as table related only when it is exactly the placeholder {@Name}
                // of an index field that has a table name, compared ignoring case. For an index
                // field Amount with a table name, "{@Amount}" qualifies but "{@Amount} EUR" does
                // not.
                isTableRelatedField = !string.IsNullOrEmpty(galtarixField.TableName) && string.Format("{{@{0}}}", galtarixField.Name).Equals(sourceText, StringComparison.OrdinalIgnoreCase);
            }

            if (!isTableRelatedField)
            {
                // A non-table source is reported only if it differs from the source last recorded
                // for this destination. The source is recorded before throwing, so a repeat call
                // with the same pair returns silently until PrepareTAPLinkValues clears the
                // dictionary. Example: the first call for destination D with "abc" throws; a
                // second call with D and "abc" passes.
                if (!this._validatedComplexValues.ContainsKey(destinationID) || !this._validatedComplexValues[destinationID].Equals(sourceText))
                {
                    this._validatedComplexValues[destinationID] = sourceText;
                    tapLinksControl.SetLinkFocus(destinationID);
                    throw new ExportException(string.Format(CultureInfo.CurrentCulture, Properties.Resources.UnableToUseNonTableGaltarixValueForComplexVariable, sourceText));
                }
            }
        }

        /// <summary>
        /// Validates the regular value.
        /// </summary>
        /// <param name="sourceText">The sourceText.</param>
        /// <param name="destinationID">The destinationID.</param>
        /// <param name="tapLinksControl">The tapLinksControl.</param>
        private void ValidateRegularValue(string sourceText, string destinationID, Galtarix.TAPCommon.TAPControls.TAPLinks tapLinksControl)
        {
            /*Galtarix table field cannot be mapped to a none complex TA variable*/
            if (string.IsNullOrEmpty(sourceText))
            {
                // An empty mapping is accepted without any lookup.
                return;
            }
            var isTableRelatedField = false;
            string sourceField = this._dataStorage.GetRelatedIndexFieldName(sourceText);
            Logger.LogInfo("sourceField = {0}", sourceField);
            IndexField galtarixField = this._dataStorage.GetIndexField(sourceField);
            if (galtarixField == null)
            {
                Logger.LogInfo("Index field was not found.");
            }
            else
            {
                Logger.LogInfo("indexField = {0}, Table = {1}", galtarixField.Name, galtarixField.TableName);
            }

            if (galtarixField != null)
            {
                // Same exact-placeholder test as ValidateComplexValue, with the opposite outcome:
                // a table field placeholder mapped to a non-table destination is rejected on every
                // call, with no record of earlier rejections.
                isTableRelatedField = !string.IsNullOrEmpty(galtarixField.TableName) && string.Format("{{@{0}}}", galtarixField.Name).Equals(sourceText, StringComparison.OrdinalIgnoreCase);
            }
            if (isTableRelatedField)
            {
                // Focus moves to the offending row before the exception leaves, so that row is
                // selected when the caller shows the error.
                tapLinksControl.SetLinkFocus(destinationID);
                throw new ExportException(string.Format(CultureInfo.CurrentCulture, Properties.Resources.UnableToUseTableGaltarixValueForNonTableKTAVariable, sourceText));
            }
        }

        /// <summary>
        /// Shows the error message.
        /// </summary>
        /// <param name="messageText">The messageText.</param>
        private void ShowErrorMessage(string messageText)
        {
            this.ShowMessage(messageText, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Shows the warning message.
        /// </summary>
        /// <param name="messageText">The messageText.</param>
        private void ShowWarningMessage(string messageText)
        {
            this.ShowMessage(messageText, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        /// <summary>
        /// Shows the warning message.
        /// </summary>
        /// <param name="messageText">The messageText.</param>
        /// <param name="buttons">The buttons.</param>
        /// <returns>DialogResult.</returns>
        private DialogResult ShowWarningMessage(string messageText, MessageBoxButtons buttons)
        {
            // Returns the button pressed; ApplyConfigData turns an OK answer into permission to
            // close.
            return this.ShowMessage(messageText, buttons, MessageBoxIcon.Exclamation);
        }

        /// <summary>
        /// Sets the logon config data.
        /// </summary>
        private void SetLogonConfigData()
        {
            // The URL is parsed first, so an invalid URL is reported before any credential check.
            // Only the web service authentication values are written here; the TotalAgility user
            // name and password reach the configuration through their change handlers.
            this._configData.LoginConfiguration.ServerUrl = this.ParseServerUrl();

            this._configData.LoginConfiguration.WebServiceWindowsAuth = this.radioButtonWindowsAuth.Checked;
            // With Windows authentication the saved AuthUserName and AuthPassword are left
            // unchanged.
            if (!this._configData.LoginConfiguration.WebServiceWindowsAuth)
            {
                if (string.IsNullOrEmpty(this.textboxAuthUserName.Text))
                {
                    // Credential authentication requires a user name; an empty password is
                    // accepted.
                    throw new ExportException(Properties.Resources.InvalidAuthUsername);
                    }

                this._configData.LoginConfiguration.AuthUserName = this.textboxAuthUserName.Text;
                this._configData.LoginConfiguration.AuthPassword = this.textboxAuthPassword.Text;
            }
        }

        /// <summary>
        /// Parses the server URL.
        /// </summary>
        /// <returns>Uri.</returns>
        /// <exception cref="ExportException">Throws when URL is invalid.</exception>
        private Uri ParseServerUrl()
        {
            Uri parsedUrl;
            // _serviceLink holds the URL box text once edited, and before that the saved URL or
            // the default.
            var urlForParsing = this._serviceLink;
            // A trailing slash is added before parsing, so ".../Sdk" becomes ".../Sdk/" and the
            // stored Uri always ends with one.
            if (!urlForParsing.EndsWith("/"))
            {
                urlForParsing += '/';
            }

            // Relative strings fail TryCreate with UriKind.Absolute. Absolute URIs with a scheme
            // other than http or https, such as ftp or file, are rejected too.
            if (!Uri.TryCreate(urlForParsing, UriKind.Absolute, out parsedUrl) ||
                !SupportedUriSchemes.Contains(parsedUrl.Scheme))
            {
                throw new ExportException(Properties.Resources.InvalidUrlMessage);
            }

            return parsedUrl;
        }

        /// <summary>
        /// Validates the path.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <param name="isFolder">if set to <c>true</c> [is folder].</param>
        /// <exception cref="ExportException">When the path is invalid.</exception>
        private void ValidatePath(String path, bool isFolder)
        {
            // Null or empty paths fail first. The folder flag only picks the message and tells
            // ReleaseDataHelper whether to check folder or file name characters.
            if (string.IsNullOrEmpty(path))
            {
                throw new ExportException(isFolder? Properties.Resources.StorageFolderIsEmpty : Properties.Resources.FileNameIsEmpty);
            }
            if (ReleaseDataHelper.IsIllegalFileFolderName(path, isFolder))
            {
                throw new ExportException(isFolder ? Properties.Resources.StorageFolderContainsSpecialChars : Properties.Resources.FileNameContainsSpecialChars);
            }
        }

		/// <summary>
		/// Sets the export images config data.
		/// </summary>
		private void SetExportImagesConfigData()
		{
			// When image export is off, only the flag is stored; the remaining image settings keep
			// their earlier values.
			this._configData.ExportImagedEnabled = this.checkBoxExportImages.Checked;
			if (!this._configData.ExportImagedEnabled)
			{
				return;
			}

			// PDF is chosen only by its radio button; anything else means image output.
			this._configData.ExportDataType = this.radioButtonPDFOutput.Checked ? OutputDataType.PDF : OutputDataType.Image;
			this._configData.SkipFirstPage = this.checkBoxSkipFirstPage.Checked;

			if (this._configData.ExportDataType == OutputDataType.Image)
			{
				// Reading Items by SelectedIndex assumes a selection. LoadExportImagesTabConfig
				// selects the first format when the saved one is missing.
				var selectedImageType = (ImageType)this.comboBoxImageFormats.Items[this.comboBoxImageFormats.SelectedIndex];
				this._configData.ImageFormatType = selectedImageType.FormatType;
			}

			this._configData.ExportImagesToFolder = this.checkBoxSaveImages.Checked;
			// Without saving to a folder, the storage folder and naming settings are neither
			// validated nor stored.
			if (!this._configData.ExportImagesToFolder)
			{
				return;
			}

			// The path checked is rebuilt from the stored storage folder links, which
			// CreateFolderLinks keeps in step with the root folder text box.
			this.ValidatePath(this._dataStorage.GetStorageFolderLinks().LinksAsStorageFolderValues().ExportValuesToPathString(false), true);
            // Naming defaults to Standard; Decimal and Custom come from their radio buttons.
            var fileNamingType = Configuration.FileNamingType.Standard;
            if (this.radioButtonNamingDecimal.Checked)
            {
                fileNamingType = Configuration.FileNamingType.Decimal;
            }
            else if (this.radioButtonNamingCustom.Checked)
            {
                fileNamingType = Configuration.FileNamingType.Custom;
                var customLinks = this.imageFileNameControl.ExportValues
                    .LinksFromExportValues().ToList();
                // Custom naming needs at least one link. Only literal string parts are checked for
                // characters illegal in a file name; links of other source types are not checked.
                if (!customLinks.Any())
                {
                    throw new ExportException(Properties.Resources.FileNameIsEmpty);
                }

                foreach (var link in customLinks)
                {
                    if (link.LinkType == KfxLinkSourceType.SOURCE_TYPE_STRING)
                    {
                        this.ValidatePath(link.KCValue, false);
                    }
                }

                // Custom naming links are written to storage at once, before later pages are
                // validated; an error on a later page does not undo this write.
                this._dataStorage.SetImageFileNameLinks(customLinks);
            }

		    this._configData.FileNamingType = fileNamingType;

			this._configData.LeadingZeros = this.checkBoxLeadingZero.Checked;

            // The cast relies on the three duplicate handling combo items being in the same order
            // as the DuplicateNameHandling values.
            this._configData.DuplicateNameHandling = (DuplicateNameHandling)this.comboBoxDuplicateHandling.SelectedIndex;
        }

		/// <summary>
		/// Sets the KTA document config data.
		/// </summary>
        private void SetKTADocumentConfigData()
        {
            this._configData.CreateTADocument = this.checkBoxCreateTADocument.Checked;

            // Turning document creation off stores only the flag; the saved classification group,
            // extraction group and document type stay as they were.
            if (!this._configData.CreateTADocument)
            {
                return;
            }

            var classificationSelection = this.comboBoxDocumentCategory.SelectedItem as TAIdentity;
            var extractionSelection = this.comboBoxExtractionGroups.SelectedItem as TAIdentity;
            var documentTypeSelection = this.comboBoxDocumentTypes.SelectedItem as TAIdentity;

            // All three cascaded selections are required. EnableDocumentSelectionControls makes
            // each box usable only after the box above has a selection.
            if (classificationSelection == null || extractionSelection == null || documentTypeSelection == null)
            {
                throw new ExportException(Properties.Resources.IncompleteDocumentConfiguration);
            }
            
            // A null Id is stored as an empty string.
            this._configData.TAClassificationGroup = classificationSelection.Id ?? string.Empty;
            this._configData.TAExtractionGroup = extractionSelection.Id ?? string.Empty;
            this._configData.TADocumentType = documentTypeSelection.Id ?? string.Empty;
        }

        /// <summary>
        /// The set type of the document config data.
        /// </summary>
        private void SetDocumentFieldsMappingConfigData()
        {
            // Document field links are rewritten only after a row edit or after orphaned links
            // were found, so an unchanged mapping skips validation and storage.
            if (this._documentFieldLinksChanged)
            {
                this.SaveDocumentTAPLinks();
            }
        }

	    /// <summary>
	    /// Applies the config data.
	    /// </summary>
	    /// <exception cref="ExportException">Invalid export settings</exception>
	    private void ApplyConfigData()
	    {
	        // page records which tab is being validated, so the catch below can switch to the tab
	        // an ExportException came from.
	        var page = ConfigPages.ServerPage;
	        try
	        {
	            // Can throw for a bad URL or a missing user name before any server call.
	            this.SetLogonConfigData();

	            // A failed logon has already shown its own message in LogonTAServer, so nothing is
	            // saved.
	            if (!this.LogonTAServer())
	            {
	                return;
	            }

                // The setters run in tab order (storage, process mapping, document) and each
                // throws ExportException on invalid input, so later pages are not written in that
                // attempt.
                page = ConfigPages.StoragePage;
	            this.SetExportImagesConfigData();

                page = ConfigPages.ProcessPage;
                this.SetMappingConfigData();

                page = ConfigPages.DocumentPage;
	            // Document field links are stored before the document selections are checked, and
	            // are written straight to storage like the process links.
	            this.SetDocumentFieldsMappingConfigData();
	            this.SetKTADocumentConfigData();

                // The configuration object is saved, and closing allowed, only after every page
                // passed validation.
                this._dataStorage.Save(this._configData);
                this._allowToCloseDialog = true;

                // Searches the process mapping for a row whose source text contains the literal
                // "{Repository Document ID}".
                var repositoryIdLink = this.tapLinksProcessVariables.Rows.FirstOrDefault(r => r.Source.Text.Contains(@"{Repository Document ID}"));

                // Without that mapping, saving images to a folder needs confirmation; Cancel keeps
                // the dialog open although the configuration was just saved.
                if (repositoryIdLink == null && this.checkBoxExportImages.Checked && this.checkBoxSaveImages.Checked)
                {
                    this._allowToCloseDialog = this.ShowWarningMessage(Properties.Resources.RepositoryIdMissed, MessageBoxButtons.OKCancel) == DialogResult.OK;
                }

                if (this._allowToCloseDialog) 
                {
                    // Image export enabled with neither a folder nor a TotalAgility document as
                    // target also needs confirmation. This check runs only when the previous one
                    // allowed closing.
                    if ((this._configData.ExportImagedEnabled && !this._configData.ExportImagesToFolder && !this._configData.CreateTADocument))
                    {
                        this._allowToCloseDialog = this.ShowWarningMessage(Properties.Resources.ImagesWillNotBeExportedWarning, MessageBoxButtons.OKCancel) == DialogResult.OK;
                    }
                }
	        }
	        catch (ExportException ex)
	        {
	            // Only ExportException is caught. Its message is shown and the tab whose
	            // validation failed is selected.
	            this.ShowErrorMessage(ex.Message);
	            this.tabControlPages.SelectTab((int)page);
	        }
	    }

		/// <summary>
		/// loads server tab config.
		/// </summary>
		private void LoadServerTabConfig()
		{
			// Text setters raise TextChanged, but the handlers return early because _initialUpdate
			// is set during construction.
			this.textBoxExporterName.Text = this._configData.ExportConnectorName;
		    // A configuration without a saved URL starts from the default service URL resource.
		    // OriginalString keeps the saved text, including the trailing slash that
		    // ParseServerUrl added.
		    this._serviceLink = this._configData.LoginConfiguration.ServerUrl == null ?
                    Galtarix.Connector.TotalAgility.Properties.Resources.DefaultTotalAgilityServiceUrl :
                    this._configData.LoginConfiguration.ServerUrl.OriginalString;
		    this.textBoxURL.Text = this._serviceLink;
		    this.textBoxUsername.Text = this._configData.LoginConfiguration.UserName;
			this.textBoxPassword.Text = this._configData.LoginConfiguration.UserPassword;

            // Exactly one authentication radio button ends up checked, and the change raises
            // OnWebServiceAuthTypeChanged, which enables the credential boxes to match.
            this.radioButtonWindowsAuth.Checked = this._configData.LoginConfiguration.WebServiceWindowsAuth;
            this.radioButtonCredentials.Checked = !this.radioButtonWindowsAuth.Checked;
            this.textboxAuthUserName.Text = this._configData.LoginConfiguration.AuthUserName;
            this.textboxAuthPassword.Text = this._configData.LoginConfiguration.AuthPassword;
		}

        /// <summary>
        /// The init export images tab.
        /// </summary>
        private void InitExportImagesTab()
        {
            // With AutoSize off, the custom file name control keeps its designed size.
            this.imageFileNameControl.AutoSize = false;
        }

		/// <summary>
		/// Loads Export image config.
		/// </summary>
		private void LoadExportImagesTabConfig()
		{
			// Assigning a value Checked already has raises no CheckedChanged, so
			// OnExportBatchImagesChanged is called directly to set group enablement. It also marks
			// the data changed.
			this.checkBoxExportImages.Checked = this._configData.ExportImagedEnabled;
			this.checkBoxSaveImages.Checked = this._configData.ExportImagesToFolder;
		    this.OnExportBatchImagesChanged(null, EventArgs.Empty);

			this.radioButtonPDFOutput.Checked = this._configData.ExportDataType == OutputDataType.PDF;
			this.radioButtonImageOutput.Checked = this._configData.ExportDataType == OutputDataType.Image;
			this.checkBoxSkipFirstPage.Checked = this._configData.SkipFirstPage;

            // load image type data
			this.comboBoxImageFormats.Items.Clear();
		    // The format list is rebuilt from the release setup's image types on every new logon,
		    // and each entry is logged with its format type.
		    Logger.LogInfo("Available image types:");
            // ImageTypes is enumerated through the non-generic IEnumerable, and CreateImageType
            // reads each element by property name.
            foreach (Object imageType in (System.Collections.IEnumerable)this._dataStorage.SetupDataAdapter.ImageTypes)
            {
                var newImageType = this.CreateImageType(imageType);
                Logger.LogInfo("{0} ({1})", newImageType, newImageType.FormatType);
                int index = this.comboBoxImageFormats.Items.Add(newImageType);
                // The saved format is selected when listed; if several entries share that format
                // type, the last one stays selected.
                if (this._configData.ImageFormatType == newImageType.FormatType)
                {
                    this.comboBoxImageFormats.SelectedIndex = index;
                }
            }

            // When the saved format is absent, the first entry is chosen.
            if (this.comboBoxImageFormats.SelectedIndex == -1)
            {
                this.comboBoxImageFormats.SelectedIndex = 0;
            }

			// Setting the text raises TextChanged, so OnChangeStoragePageSettings runs
			// CreateFolderLinks and stores links rebuilt from this text.
			this.textBoxRootFolder.Text = this._dataStorage.GetStorageFolderLinks().LinksAsStorageFolderValues().ExportValuesToPathString(false);
		    // A naming type other than Decimal or Custom falls back to Standard.
		    switch (this._configData.FileNamingType)
		    {
		        case FileNamingType.Decimal:
		            this.radioButtonNamingDecimal.Checked = true;
		            break;
		        case FileNamingType.Custom:
		            this.radioButtonNamingCustom.Checked = true;
		            break;
		        default:
		            this.radioButtonNamingStandard.Checked = true;
		            break;
		    }

		    this.checkBoxLeadingZero.Checked = this._configData.LeadingZeros;
		    // Enablement is set directly because the naming radio handler runs only when a checked
		    // state changes.
		    this.imageFileNameControl.Enabled = this.radioButtonNamingCustom.Checked;
		    // The control is bound to the shared value menu before its saved links are assigned.
		    this.imageFileNameControl.Init(this.GetExportValuesMenu());
		    this.imageFileNameControl.ExportValues = this._dataStorage.GetImageFileNameLinks().LinksAsExportValues().ToList();
		    // The saved enum value is used as the combo index, relying on the item order matching
		    // DuplicateNameHandling.
		    this.comboBoxDuplicateHandling.SelectedIndex = (int)this._configData.DuplicateNameHandling;
		}

		/// <summary>
		/// Handles loading of KTA tab config.
		/// </summary>
        private void InitTADocumentTab()
        {
            // Binds the document field link editor to the release setup data;
            // OnChangedDocumentType adds its rows per document type.
            this.tapLinksDocumentFields.Init(this._dataStorage.SetupDataAdapter);
        }

        /// <summary>
        /// Load document configuration for selected process.
        /// </summary>
        private void LoadTADocumentForProcess()
        {
            try
            {
                // ProcessAcceptDocument comes from InitVariables: true only when the process has a
                // document or structured document variable.
                this.checkBoxCreateTADocument.Enabled = this._configData.ProcessAcceptDocument;
                if (!this.checkBoxCreateTADocument.Enabled)
                {
                    // For a process that cannot take documents, the box is unchecked and the lists
                    // and field rows are cleared, so no stale document choices remain.
                    this.checkBoxCreateTADocument.Checked = false;
                    this.comboBoxDocumentCategory.Enabled = false;
                    this.comboBoxDocumentCategory.Items.Clear();
                    this.comboBoxExtractionGroups.Items.Clear();
                    this.comboBoxDocumentTypes.Items.Clear();
                    this.tapLinksDocumentFields.RemoveAllRows();
                    this.EnableDocumentSelectionControls();
                    return;
                }

                // Restores the saved choice; the handler is called directly in case the checked
                // state did not change.
                this.checkBoxCreateTADocument.Checked = this._configData.CreateTADocument;
                this.OnCreateTADocumentChanged(null, EventArgs.Empty);
                // Fills the classification groups; the selection handlers then load extraction
                // groups, document types and field rows.
                this.InitDocuments();
            }
            catch (Exception ex)
            {
                // Any failure, server errors included, is rethrown as ExportException with the
                // UnableToLoadDocuments text as prefix.
                throw new ExportException(String.Format("{0} {1}", Properties.Resources.UnableToLoadDocuments, ex.Message));
            }
        }

        /// <summary>
        /// Initialize document configuration controls for selected type.
        /// </summary>
        private void InitDocuments()
        {
            // While set, the cascading handlers skip marking the data changed for selections the
            // code makes itself.
            this._initialUpdate = true;

            this.comboBoxDocumentCategory.Items.Clear();
            var currentClassificationGroups = new List<TAIdentity>();

            // A process tied to a classification group offers only that group, and makes it the
            // configured one when none is saved. A process without one offers every group on the
            // server.
            if (this._configData.ProcessClassificationGroup == null || string.IsNullOrEmpty(this._configData.ProcessClassificationGroup.Id))
            {
                currentClassificationGroups.AddRange(this._serverConnector.GetClassificationGroups().ToArray());
            }
            else
            {
                currentClassificationGroups.Add(this._configData.ProcessClassificationGroup);
                if (string.IsNullOrEmpty(this._configData.TAClassificationGroup))
                {
                    this._configData.TAClassificationGroup = this._configData.ProcessClassificationGroup.Id;
                }
            }

            this.comboBoxDocumentCategory.Items.AddRange(currentClassificationGroups.ToArray());

            if (currentClassificationGroups.Count > 0)
            {
                // The first group is the fallback when no group is saved or the saved one is no
                // longer offered.
                TAIdentity selectedFirst = currentClassificationGroups[0];
                bool foundInConfig = false;
                if (!string.IsNullOrEmpty(this._configData.TAClassificationGroup))
                {
                    foreach (TAIdentity acceptedClassificationGroup in currentClassificationGroups)
                    {
                        // DidConfigChange is false for Ids equal ignoring case, so this finds the
                        // saved group.
                        if (!this.DidConfigChange(acceptedClassificationGroup.Id, this._configData.TAClassificationGroup))
                        {
                            selectedFirst = acceptedClassificationGroup;
                            foundInConfig = true;
                            break;
                        }
                    }

                    // A saved group that is no longer offered invalidates the lower levels:
                    // extraction group and document type are cleared, the data marked changed, and
                    // the first group selected instead.
                    if (!foundInConfig)
                    {
                        this.ShowWarningMessage(Properties.Resources.DocumentIsNoLongerExistOnServer);
                        this._configData.TAExtractionGroup = string.Empty;
                        this._configData.TADocumentType = string.Empty;
                        this.SetDataChanged();
                    }
                }

                // Items was cleared above, so the index moves from -1, SelectedIndexChanged fires,
                // and OnChangedDocumentClassificationGroup loads the next level.
                this.comboBoxDocumentCategory.SelectedItem = selectedFirst;
            }

            this._initialUpdate = false;
        }

        /// <summary>
        /// Saves FieldsLink connector and link in local storage for later use.
        /// </summary>
        private void SaveDocumentTAPLinks()
        {
            // Validation runs inside PrepareTAPLinkValues, so an invalid row throws before
            // anything is stored.
            this._dataStorage.SetDocumentFieldsLinks(this.PrepareTAPLinkValues(this.tapLinksDocumentFields, FieldsLink.FieldsLinkType.DocumentFieldsLink));
        }

        /// <summary>
        /// Set controls values from links.
        /// </summary>
        /// <param name="links">
        /// The links.
        /// </param>
        /// <param name="tapLinksControl">
        /// The TAP links control.
        /// </param>
        /// <returns>
        /// True if found orphaned links
        /// </returns>
        private bool LoadTAPLinkValues(IEnumerable<FieldsLink> links, Galtarix.TAPCommon.TAPControls.TAPLinks tapLinksControl)
	    {
            // The result is true when a saved link names a destination with no row and carries a
            // value; callers then warn and mark the links changed.
            var orphanedLinks = false;
            foreach (var link in links)
            {
                // Rows are matched by destination Id with an exact, case-sensitive comparison.
                var row = tapLinksControl.Rows.FirstOrDefault(r => r.Destination.ID == link.Destination);
                if (row != null)
                {
                    // Every restored source becomes a text constant holding the saved value,
                    // whatever source type it was saved with.
                    row.Source = new Galtarix.TAPCommon.TAPControls.Source(link.KCValue, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, 0, string.Empty);
                }
                else
                {
                    if (string.IsNullOrEmpty(link.KCValue))
                    {
                        //  delete record from DB otherwise will be adding into DB on apply changes.
                        this._dataStorage.DeleteField(link.Destination, KfxLinkSourceType.SOURCE_TYPE_STRING);
                    }
                    else
                    {
                        // The orphaned link stays in storage; callers set the changed flag so the
                        // next apply writes the links again from the current rows.
                        orphanedLinks = true;
                    }
                }
            }

            return orphanedLinks;
	    }

        /// <summary>
        /// Determine if dest variable type is table and require validation.
        /// </summary>
        /// <param name="row">
        /// The row.
        /// </param>
        /// <param name="linkType">
        /// kind of variable.
        /// </param>
        /// <returns>
        /// True if validation is required
        /// </returns>
	    private bool IsTableDestinationField(Galtarix.TAPCommon.TAPControls.TAPLinksRow row, FieldsLink.FieldsLinkType linkType)
	    {
            //  Document field tab.
            if (linkType == FieldsLink.FieldsLinkType.DocumentFieldsLink)
            {
                // For document links, a row is table data when its Id equals, ignoring case, a
                // column Id of any Table field of the current document type.
                // _currentDocumentFields is filled by OnChangedDocumentType.
                var isTable = false;

                foreach (var documentField in this._currentDocumentFields)
                {
                    if (documentField.FieldType == DocumentFieldType.Table)
                    {
                        var isColumn = false;
                        foreach (var tableColumn in documentField.TableColumns)
                        {
                            isColumn = string.Compare(row.Destination.ID, tableColumn.Id, StringComparison.OrdinalIgnoreCase) == 0;
                            if (isColumn)
                            {
                                break;
                            }
                        }

                        if (isColumn)
                        {
                            isTable = true;
                            break;
                        }
                    }
                }

                return isTable;
            }

            // For process links, only ComplexList variables are table destinations. Rows of that
            // editor hold TADestination objects added in InitVariables, so the cast holds.
            return ((TADestination)row.Destination).VariableType == (int)ETAVariableType.ComplexList;
	    }

        /// <summary>
        /// Creates fields link collection from tap links. Perform check for galtarix table field mapped to non table field
        /// </summary>
        /// <param name="tapLinksControl">
        /// The TAP Links control for preparations
        /// </param>
        /// <param name="linkType">
        /// Kind of variable.
        /// </param>
        /// <returns>
        /// Links collection in FildsLink format
        /// </returns>
	    private IEnumerable<FieldsLink> PrepareTAPLinkValues(Galtarix.TAPCommon.TAPControls.TAPLinks tapLinksControl, FieldsLink.FieldsLinkType linkType)
	    {
            // The record of reported complex values starts empty on every preparation, so each
            // save checks every row again.
            this._validatedComplexValues.Clear();
            foreach (var row in tapLinksControl.Rows)
            {
                // Table destinations accept only table field placeholders, other destinations
                // reject them; the first failing row throws and ends the loop.
                if (this.IsTableDestinationField(row, linkType))
                {
                    this.ValidateComplexValue(row.Source.Text, row.Destination.ID, tapLinksControl);
                }
                else
                {
                    this.ValidateRegularValue(row.Source.Text, row.Destination.ID, tapLinksControl);
                }
            }

            // LINQ builds the links lazily, when the storage call enumerates the sequence, from
            // the rows as they are then; each row's source type is kept.
            return tapLinksControl.Rows.Select(r => new FieldsLink(r.Source.Text, r.Destination.ID, linkType, r.Source.SourceType));
	    }

		/// <summary>
		/// loads KTA TAP links.
		/// </summary>
		private void LoadDocumentTAPLinks()
        {
            var orphanedLink = this.LoadTAPLinkValues(this._dataStorage.GetDocumentFieldsLinks(), this.tapLinksDocumentFields);
            // Orphaned document links are reported only when document creation is configured. The
            // changed flag makes SetDocumentFieldsMappingConfigData rewrite the links on the next
            // apply.
            if (orphanedLink && this._configData.CreateTADocument)
            {
                this.ShowWarningMessage(Properties.Resources.DeletedDocumentLinkedField);
                this._documentFieldLinksChanged = true;
                this.SetDataChanged();
            }
        }

        /// <summary>
        /// Handles loging into TAServer.
        /// </summary>
        /// <returns>
        /// THe t a server.
        /// </returns>
        /// <exception cref="ExportException">Error processing login.</exception>
        private bool LogonTAServer()
        {
            // An existing session is reused without reloading, so the storage and process pages
            // refresh only on a new connection.
            if (this._serverConnector.Connected)
            {
                return true;
            }

            try
            {
                // WaitCursor is disposed on every exit from the block, the return and exceptions
                // included.
                using (new WaitCursor(this))
                {
                    // Logon data is rebuilt from the controls first, so a bad URL or missing user
                    // name fails as ExportException before the server is contacted.
                    this.SetLogonConfigData();
                    this._serverConnector.LogOn(this._configData.LoginConfiguration);
                    // The reload replaces the values on those pages with the values held in the
                    // configuration object.
                    this.LoadExportImagesTabConfig();
                    this.LoadProcessesTabConfig();
                    return true;
                }
            }
            catch (ExportException exportException)
            {
                // Only ExportException is handled: the session is logged off so Connected is false
                // and the next call tries again. Other exception types reach the caller.
                this._serverConnector.LogOff();
                this.ShowErrorMessage(exportException.Message);
            }

            return false;
        }

        /// <summary>
        /// The enable document selection controls.
        /// </summary>
        private void EnableDocumentSelectionControls()
        {
            // Each level is enabled only when document creation is checked and the level above has
            // a selection, down to the field mapping grid.
            this.labelDocumentCategory.Enabled = this.checkBoxCreateTADocument.Checked;
            this.comboBoxDocumentCategory.Enabled = this.checkBoxCreateTADocument.Checked;
            this.labelExtractionGroup.Enabled = this.checkBoxCreateTADocument.Checked;
            this.comboBoxExtractionGroups.Enabled = this.checkBoxCreateTADocument.Checked && this.comboBoxDocumentCategory.SelectedItem != null;
            this.labelDocumentType.Enabled = this.checkBoxCreateTADocument.Checked;
            this.comboBoxDocumentTypes.Enabled = this.checkBoxCreateTADocument.Checked && this.comboBoxExtractionGroups.SelectedItem != null;
            this.tapLinksDocumentFields.Enabled = this.checkBoxCreateTADocument.Checked && this.comboBoxDocumentTypes.SelectedItem != null;
        }

        /// <summary>
        /// Indicate that data changed.
        /// </summary>
        private void SetDataChanged()
        {
            // Every change withdraws permission to close until ApplyConfigData succeeds again.
            this._allowToCloseDialog = false;
            this.buttonApply.Enabled = true;
        }

		/// <summary>
		/// Creates Folder links for save.
		/// </summary>
        private void CreateFolderLinks()
        {
            // Runs on every change of the root folder text, programmatic changes included.
            var folderPath = this.textBoxRootFolder.Text;
            // Splitting on the platform separator turns a leading double backslash into two empty
            // segments; they are skipped and the prefix puts them back.
            var folderNames = folderPath.Split(Path.DirectorySeparatorChar);
            var storageFolderValues = new List<ExportValue>();

            // The double-backslash prefix, or the separator of a path rooted on this machine
            // ("/srv/export"), is restored only on the first kept segment, so "\\srv\share" is
            // rebuilt as "\\srv\share" and not as "srv\share".
            var prefix = folderPath.StartsWith(DoubleSlash) ? DoubleSlash :
                folderPath.StartsWith(Path.DirectorySeparatorChar.ToString()) ? Path.DirectorySeparatorChar.ToString() : string.Empty;
            foreach (var folderName in folderNames)
            {
                var originalFolderName = folderName.Trim();
                if (string.IsNullOrEmpty(originalFolderName))
                {
                    continue;
                }

                var folderValue = new ExportValue(prefix + originalFolderName);

                // Two plain string values merge only while the list holds exactly one string
                // value, so literal segments from the start fold into one value joined with
                // separators. Once the second entry is not a string value, the count stays above
                // one and every later segment stays separate.
                if (folderValue.SourceType == KfxLinkSourceType.SOURCE_TYPE_STRING && storageFolderValues.Count == 1 && storageFolderValues[0].SourceType == KfxLinkSourceType.SOURCE_TYPE_STRING)
                {
                    var firstFolderValue = storageFolderValues[0];
                    storageFolderValues.Remove(firstFolderValue);
                    folderValue = new ExportValue(firstFolderValue.GetDisplayText() + Path.DirectorySeparatorChar + folderValue.GetDisplayText());
                }

                // The list is empty here only before the first value is added or right after a
                // merge, so the prefix is already empty for every segment after the first.
                if (string.IsNullOrEmpty(originalFolderName) || storageFolderValues.Count == 0)
                {
                    prefix = string.Empty;
                }

                storageFolderValues.Add(folderValue);
            }

            // An empty or separator-only path leaves the list empty, so empty storage links are
            // stored.
            this._dataStorage.SetStorageFolderLinks(ReleaseDataHelper.LinksFromStorageFolderValues(storageFolderValues));
        }
        #endregion

        #region Events handlers

        /// <summary>
        /// Initializes the form. Shows warning messages related to loaded configuration.
        /// </summary>
        /// <param name="sender">The sender</param>
        /// <param name="e">The event arguments</param>
        private void OnFormShown(object sender, EventArgs e)
        {
            // DeletedFields from storage are listed one per line in a single warning after the
            // form is first shown.
            if (this._dataStorage.DeletedFields.Any())
            {
                StringBuilder sb = new StringBuilder(Environment.NewLine);
                foreach (string field in this._dataStorage.DeletedFields)
                {
                    sb.AppendFormat("{0}{1}", field, Environment.NewLine);
                }

                this.ShowWarningMessage(string.Format(System.Globalization.CultureInfo.CurrentCulture, Properties.Resources.DeletedGaltarixValues, sb));
            }
        }

        /// <summary>
        /// The on exporter name changed.
        /// </summary>
        /// <param name="sender">
        /// The sender.
        /// </param>
        /// <param name="e">
        /// The e.
        /// </param>
		private void OnExporterNameChanged(object sender, EventArgs e)
		{
			// Values written by the loaders during construction are not copied back.
			if (this._initialUpdate)
			{
				return;
			}

			this._configData.ExportConnectorName = this.textBoxExporterName.Text;

			this.SetDataChanged();
		}

		/// <summary>
		/// Performs updates when URL changes.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The e.
		/// </param>
		private void OnURLChanged(object sender, EventArgs e)
		{
			if (this._initialUpdate)
			{
				return;
			}
            
            // The text is kept in _serviceLink and reaches the configuration only when
            // SetLogonConfigData parses it.
            this._serviceLink = this.textBoxURL.Text;
			// True only when a URL was saved and the new text differs from it ignoring case;
			// dropping the trailing slash of the saved value counts as a change. LoadProcesses
			// then asks whether to keep the selected process.
			this._serverUrlHasChanged = this._configData.LoginConfiguration.ServerUrl != null && this.DidConfigChange(this._configData.LoginConfiguration.ServerUrl.OriginalString, this._serviceLink);

			this.OnLogOnDataChanged(sender, e);
		}

		/// <summary>
		/// Performs updates when User Name changes.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The e.
		/// </param>
		private void OnUserNameChanged(object sender, EventArgs e)
		{
			if (this._initialUpdate)
			{
				return;
			}

			// The TotalAgility user name is copied into the configuration at once, unlike the URL,
			// and the session is dropped.
			this._configData.LoginConfiguration.UserName = this.textBoxUsername.Text;

			this.OnLogOnDataChanged(sender, e);
		}
		
		/// <summary>
		/// Performs updates when Password changes.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The e.
		/// </param>
		private void OnUserPasswordChanged(object sender, EventArgs e)
		{
			if (this._initialUpdate)
			{
				return;
			}

			this._configData.LoginConfiguration.UserPassword = this.textBoxPassword.Text;

			this.OnLogOnDataChanged(sender, e);
		}

		/// <summary>
		/// Sets controls state and mark data as changed on page tap.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The e.
		/// </param>
		private void OnExportBatchImagesChanged(object sender, EventArgs e)
		{
            this.groupBoxExportData.Enabled = this.checkBoxExportImages.Checked;
            this.checkBoxSaveImages.Enabled = this.checkBoxExportImages.Checked;
            // The file naming group needs both image export and saving to a folder;
            // checkBoxSaveImages is disabled together with image export.
            this.groupBoxFileNaming.Enabled = this.checkBoxSaveImages.Enabled && this.checkBoxSaveImages.Checked;
			this.SetDataChanged();
		}

		/// <summary>
		/// Sets controls state and mark data as changed on export data change.
		/// </summary>
		/// <param name="sender">
		/// The sender.
		/// </param>
		/// <param name="e">
		/// The e.
		/// </param>
		private void OnChangedExportDataType(object sender, EventArgs e)
		{
			// Skip first page and the image format apply only to image output, so PDF output
			// disables them.
			this.checkBoxSkipFirstPage.Enabled = this.radioButtonImageOutput.Checked;
			this.labelImageFormatList.Enabled = this.radioButtonImageOutput.Checked;
			this.comboBoxImageFormats.Enabled = this.radioButtonImageOutput.Checked;

			this.SetDataChanged();
		}

		/// <summary>
		/// Implements OnChangedFileNamingOption
		/// </summary>
		/// <param name="sender">
		/// Sender.
		/// </param>
		/// <param name="e">
		/// Arguments.
		/// </param>
		private void OnChangedFileNamingOption(object sender, EventArgs e)
		{
			// Leading zeros apply only to decimal naming, the custom name editor only to custom
			// naming.
			this.checkBoxLeadingZero.Enabled = this.radioButtonNamingDecimal.Checked;
			this.imageFileNameControl.Enabled = this.radioButtonNamingCustom.Checked;

			this.SetDataChanged();
		}

		/// <summary>
		/// Performs actions for change file name format.
		/// </summary>
		/// <param name="sender">The sender.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void OnFileNameFormatChanged(object sender, System.EventArgs e)
		{
			// Only marks the data changed; the custom name links are read from the control when
			// the configuration is applied.
			this.SetDataChanged();
		}

		/// <summary>
		/// Performs actions for change of case reference.
		/// </summary>
		/// <param name="sender">The sender.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void OnCaseRefChanged(object sender, System.EventArgs e)
		{
			// Only marks the data changed; SetMappingConfigData reads the case reference values
			// from the control.
			this.SetDataChanged();
		}

        /// <summary>
        /// Displays the browse for folder dialog when the browse button is clicked.
        /// </summary>
        /// <param name="sender">
        /// The source of the event.
        /// </param>
        /// <param name="e">
        /// The event arguments.
        /// </param>
		private void OnRootFolderBrowse_Click(object sender, EventArgs e)
        {
            // The dialog starts from the stored folder links, which CreateFolderLinks keeps in
            // step with the text box.
            var dlg = new CustomFolderDialog(this.GetExportValuesMenu(), this._dataStorage.GetStorageFolderLinks().LinksAsStorageFolderValues());
            if (dlg.ShowDialog() == DialogResult.OK)
            {
                var folderValues = dlg.GetFolderValues();
                // Writing the text raises TextChanged, so OnChangeStoragePageSettings rebuilds and
                // stores the folder links and marks the data changed.
                this.textBoxRootFolder.Text = folderValues.ExportValuesToPathString(false);
            }
        }

        /// <summary>
        /// Handles web service authentication type radio buttons.
        /// </summary>
        /// <param name="sender">
        /// The event sender.
        /// </param>
        /// <param name="e">
        /// The event arguments.
        /// </param>
        private void OnWebServiceAuthTypeChanged(object sender, EventArgs e)
        {
            // This handler has no _initialUpdate check and also runs while LoadServerTabConfig
            // sets the radio buttons, which is why the constructor disables Apply afterwards.
            this.labelAuthUsername.Enabled = this.radioButtonCredentials.Checked;
            this.labelAuthPassword.Enabled = this.radioButtonCredentials.Checked;
            this.textboxAuthUserName.Enabled = this.radioButtonCredentials.Checked;
            this.textboxAuthPassword.Enabled = this.radioButtonCredentials.Checked;
            this.OnLogOnDataChanged(sender, e);
        }

        /// <summary>
        /// Handles web service authentication username changes.
        /// </summary>
        /// <param name="sender">
        /// The event sender.
        /// </param>
        /// <param name="e">
        /// The event arguments.
        /// </param>
        private void OnAuthUsernameChanged(object sender, EventArgs e)
        {
            if (this._initialUpdate)
            {
                return;
            }

            this._configData.LoginConfiguration.AuthUserName = this.textboxAuthUserName.Text;

            this.OnLogOnDataChanged(sender, e);
        }

        /// <summary>
        /// Handles web service authentication password changes.
        /// </summary>
        /// <param name="sender">
        /// The event sender.
        /// </param>
        /// <param name="e">
        /// The event arguments.
        /// </param>
        private void OnAuthPasswordChanged(object sender, EventArgs e)
        {
            if (this._initialUpdate)
            {
                return;
            }

            this._configData.LoginConfiguration.AuthPassword = this.textboxAuthPassword.Text;

            this.OnLogOnDataChanged(sender, e);
        }

		/// <summary>
		/// Enable disable image storage controls.
		/// </summary>
		/// <param name="sender">
		/// Sender object.
		/// </param>
		/// <param name="e">
		/// Event arguments.
		/// </param>
		private void OnSaveImageToFolderChanged(object sender, EventArgs e)
		{
		    // Unlike OnExportBatchImagesChanged, this sets the naming group from the save checkbox
		    // alone.
		    this.groupBoxFileNaming.Enabled = this.checkBoxSaveImages.Checked;
			this.SetDataChanged();
		}

        #region KTA

        /// <summary>
        /// Enables document selection controls.
        /// </summary>
        /// <param name="sender">
        /// The event sender.
        /// </param>
        /// <param name="e">
        /// The event arguments.
        /// </param>
        private void OnCreateTADocumentChanged(object sender, EventArgs e)
        {
            // Runs for user clicks and for direct calls from LoadTADocumentForProcess.
            this.EnableDocumentSelectionControls();
            this.SetDataChanged();
        }

        /// <summary>
        /// Handles Classification GroupSelection
        /// </summary>
        /// <param name="sender">
        /// the event source.
        /// </param>
        /// <param name="e">
        /// Event arguments.
        /// </param>
        private void OnChangedDocumentClassificationGroup(object sender, EventArgs e)
        {
            // Lower levels are emptied before loading, so a new classification group starts with
            // fresh extraction groups, document types and no field rows.
            this.comboBoxExtractionGroups.Items.Clear();
            this.comboBoxDocumentTypes.Items.Clear();
            this.tapLinksDocumentFields.RemoveAllRows();

            try
            {
                var currentExtractionGroups = new List<TAIdentity>();
                var classificationGroup = this.comboBoxDocumentCategory.SelectedItem as TAIdentity;
                TAIdentity selected = null;
                // Extraction groups are fetched only for a group with an Id. A saved extraction
                // group is preselected only when this classification group is the saved one.
                if (classificationGroup != null && !string.IsNullOrEmpty(classificationGroup.Id))
                {
                    currentExtractionGroups.AddRange(this._serverConnector.GetExtractionGroups(classificationGroup));
                    if (!this.DidConfigChange(classificationGroup.Id, this._configData.TAClassificationGroup))
                    {
                        foreach (TAIdentity extractionGroup in currentExtractionGroups)
                        {
                            if (!this.DidConfigChange(extractionGroup.Id, this._configData.TAExtractionGroup))
                            {
                                selected = extractionGroup;
                                break;
                            }
                        }
                    }
                }

                this.comboBoxExtractionGroups.Items.AddRange(currentExtractionGroups.ToArray());

                // Without a preselection, a saved extraction group triggers a warning, which also
                // happens when the user picks a classification group other than the saved one.
                if (selected != null)
                {
                    this.comboBoxExtractionGroups.SelectedItem = selected;
                }
                else if (!string.IsNullOrEmpty(this._configData.TAExtractionGroup))
                {
                    this.ShowWarningMessage(Properties.Resources.DocumentIsNoLongerExistOnServer);
                    this.SetDataChanged();
                }

                this.comboBoxExtractionGroups.Enabled = this.checkBoxCreateTADocument.Checked && classificationGroup != null;

                // Outside the initial load, a pick that differs from the saved classification
                // group or extraction group marks the data changed.
                if (!this._initialUpdate)
                {
                    if ((classificationGroup != null && this.DidConfigChange(this._configData.TAClassificationGroup, classificationGroup.Id)) ||
                        (selected != null && this.DidConfigChange(this._configData.TAExtractionGroup, selected.Id)))
                    {
                        this.SetDataChanged();
                    }
                }
            }
            catch (Exception ex)
            {
                // Server errors are shown, and the lists keep whatever was filled before the
                // failure.
                this.ShowErrorMessage(ex.Message);
            }
        }

        /// <summary>
        /// Handles Extraction GroupSelection
        /// </summary>
        /// <param name="sender">
        /// the event source.
        /// </param>
        /// <param name="e">
        /// Event arguments.
        /// </param>
        private void OnChangedDocumentExtractionGroup(object sender, EventArgs e)
        {
            // Field rows are removed before document types load, so no rows of the previous type
            // remain.
            this.comboBoxDocumentTypes.Items.Clear();
            this.tapLinksDocumentFields.RemoveAllRows();

            try
            {
                var currentDocumentTypes = new List<TAIdentity>();
                var extractionGroup = this.comboBoxExtractionGroups.SelectedItem as TAIdentity;
                TAIdentity selected = null;
                // Document types are fetched only for an extraction group with an Id, and the
                // saved type is preselected only when this group is the saved one.
                if (extractionGroup != null && !string.IsNullOrEmpty(extractionGroup.Id))
                {
                    currentDocumentTypes.AddRange(this._serverConnector.GetDocumentTypes(extractionGroup).ToArray());
                    if (!this.DidConfigChange(extractionGroup.Id, this._configData.TAExtractionGroup))
                    {
                        foreach (TAIdentity documentType in currentDocumentTypes)
                        {
                            if (!this.DidConfigChange(documentType.Id, this._configData.TADocumentType))
                            {
                                selected = documentType;
                                break;
                            }
                        }
                    }
                }

                this.comboBoxDocumentTypes.Items.AddRange(currentDocumentTypes.ToArray());

                if (selected != null)
                {
                    this.comboBoxDocumentTypes.SelectedItem = selected;
                }
                else if (!string.IsNullOrEmpty(this._configData.TAExtractionGroup))
                {
                    this.ShowWarningMessage(Properties.Resources.DocumentIsNoLongerExistOnServer);
                    this.SetDataChanged();
                }

                this.comboBoxDocumentTypes.Enabled = this.checkBoxCreateTADocument.Checked && extractionGroup != null;

                if (!this._initialUpdate)
                {
                    if ((extractionGroup != null && this.DidConfigChange(this._configData.TAClassificationGroup, extractionGroup.Id)) ||
                        (selected != null && this.DidConfigChange(this._configData.TADocumentType, selected.Id)))
                    {
                        this.SetDataChanged();
                    }
                }
            }
            catch (Exception ex)
            {
                this.ShowErrorMessage(ex.Message);
            }
        }

        /// <summary>
        /// The did config change.
        /// </summary>
        /// <param name="configValue">
        /// The config value.
        /// </param>
        /// <param name="newValue">
        /// The new value.
        /// </param>
        /// <returns>
        /// The did config change.
        /// </returns>
        private bool DidConfigChange(string configValue, string newValue)
        {
            // Ordinal comparison ignoring case; two nulls count as equal, null and an empty string
            // as different. DidConfigChange("ABC", "abc") is false and DidConfigChange(null, "")
            // is true.
            return !(string.Compare(configValue, newValue, StringComparison.OrdinalIgnoreCase) == 0);
        }

        /// <summary>
        /// Handles Document Type Selection
        /// </summary>
        /// <param name="sender">
        /// the event source.
        /// </param>
        /// <param name="e">
        /// Event arguments.
        /// </param>
        private void OnChangedDocumentType(object sender, EventArgs e)
        {
            if (!this._initialUpdate)
            {
                // Selections made by the loading code do not mark data changed.
                this.SetDataChanged();
            }

            try
            {
                var documentType = this.comboBoxDocumentTypes.SelectedItem as TAIdentity;

                // Fields are sorted by name; IsTableDestinationField checks this list when
                // document links are saved.
                this._currentDocumentFields = this._serverConnector.GetDocumentTypeFields(documentType).OrderBy(o => o.Name).ToList();
                this.tapLinksDocumentFields.Enabled = documentType != null;

                // Rows are rebuilt from scratch: a Table field adds one row per column, sorted by
                // column name, and gets no row of its own.
                this.tapLinksDocumentFields.RemoveAllRows();
                foreach (var field in this._currentDocumentFields)
                {
                    //  For table type add each table column in document table
                    if (field.FieldType == DocumentFieldType.Table)
                    {
                        foreach (var tableColumn in field.TableColumns.OrderBy(o => o.Name))
                        {
                            this.tapLinksDocumentFields.AddRow(new TADestination(tableColumn), string.Empty);
                        }

                        continue;
                    }

                    //  For non table type add field in document table
                    this.tapLinksDocumentFields.AddRow(new TADestination(field), string.Empty);
                }

                // Saved links are applied after all rows exist, so they can be matched by
                // destination Id.
                this.LoadDocumentTAPLinks();
            }
            catch (Exception ex)
            {
                this.ShowErrorMessage(ex.Message);
            }
        }

        /// <summary>
        /// Mark document fields as changed
        /// </summary>
        /// <param name="row">
        /// The edited row.
        /// </param>
        private void OnDocumentFieldsMappingChanged(Galtarix.TAPCommon.TAPControls.TAPLinksRow row)
	    {
	        if (!this._initialUpdate)
	        {
                var dest = row.Destination as TADestination;
                // Only ComplexList destinations are checked while editing; the full table check
                // runs when links are prepared for saving. An error is shown but the edit is still
                // recorded as a change.
                if (dest != null && dest.VariableType == (int)ETAVariableType.ComplexList)
	            {
	                try
	                {
	                    this.ValidateComplexValue(row.SourceText, row.Destination.ID, this.tapLinksDocumentFields);
	                }
	                catch (ExportException exportException)
	                {
	                    this.ShowErrorMessage(exportException.Message);
	                }
	            }

	            this._documentFieldLinksChanged = true;
	            this.SetDataChanged();
	        }
	    }

        #endregion

        #endregion

        #region Windows Form Designer generated code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">
        /// Is dispose functions called?  if true called by user code else called by runtime.
        /// </param>
        protected override void Dispose(bool disposing)
        {
            // Releases the designer container's components only on an explicit Dispose, then lets
            // Form release the rest.
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        ///   Required method for Designer support - do not modify
        ///   the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(ConfigDialog));
            this.textBoxExporterName = new TextBox();
            this.labelProcesses = new Label();
            this.comboBoxProcesses = new ComboBox();
            this.tableLayoutPanel2 = new TableLayoutPanel();
            this.labelConfigurationName = new Label();
            this.tableLayoutPanel4 = new TableLayoutPanel();
            this.buttonApply = new Button();
            this.buttonCancel = new Button();
            this.buttonOK = new Button();
            this.buttonHelp = new Button();
            this.tabControlPages = new TabControl();
            this.tabPage1 = new TabPage();
            this.groupBox1 = new GroupBox();
            this.tableLayoutPanel8 = new TableLayoutPanel();
            this.labelAuthUsername = new Label();
            this.labelAuthPassword = new Label();
            this.textboxAuthUserName = new CueTextBox();
            this.textboxAuthPassword = new CueTextBox();
            this.radioButtonCredentials = new RadioButton();
            this.radioButtonWindowsAuth = new RadioButton();
            this.tableLayoutPanel3 = new TableLayoutPanel();
            this.labelURL = new Label();
            this.textBoxURL = new CueTextBox();
            this.labelUsername = new Label();
            this.textBoxUsername = new CueTextBox();
            this.labelUserPassword = new Label();
            this.textBoxPassword = new CueTextBox();
            this.tabPage3 = new TabPage();
            this.checkBoxSaveImages = new CheckBox();
            this.checkBoxExportImages = new CheckBox();
            this.groupBoxFileNaming = new GroupBox();
            this.imageFileNameControl = new CustomFileName();
            this.tableLayoutPanel1 = new TableLayoutPanel();
            this.label1 = new Label();
            this.textBoxRootFolder = new TextBox();
            this.buttonRootFolderBrowse = new Button();
            this.tableLayoutPanel7 = new TableLayoutPanel();
            this.label3 = new Label();
            this.comboBoxDuplicateHandling = new ComboBox();
            this.radioButtonNamingCustom = new RadioButton();
            this.checkBoxLeadingZero = new CheckBox();
            this.radioButtonNamingDecimal = new RadioButton();
            this.radioButtonNamingStandard = new RadioButton();
            this.groupBoxExportData = new GroupBox();
            this.tableLayoutPanel5 = new TableLayoutPanel();
            this.labelImageFormatList = new Label();
            this.comboBoxImageFormats = new ComboBox();
            this.checkBoxSkipFirstPage = new CheckBox();
            this.radioButtonImageOutput = new RadioButton();
            this.radioButtonPDFOutput = new RadioButton();
            this.tabPage2 = new TabPage();
            this.tableLayoutPanel11 = new TableLayoutPanel();
            this.tapLinksProcessVariables = new Galtarix.TAPCommon.TAPControls.TAPLinks();
            this.labelJobCategory = new Label();
            this.comboBoxJobGategories = new ComboBox();
            this.labelCaseRef = new Label();
            this.textBoxCaseRef = new CustomFileName();
            this.tableLayoutPanel10 = new TableLayoutPanel();
            this.radioButtonProcess = new RadioButton();
            this.radioButtonCase = new RadioButton();
            this.radioButtonCaseFragment = new RadioButton();
            this.tabPage4 = new TabPage();
            this.tableLayoutPanel9 = new TableLayoutPanel();
            this.tapLinksDocumentFields = new Galtarix.TAPCommon.TAPControls.TAPLinks();
            this.labelDocumentCategory = new Label();
            this.comboBoxDocumentCategory = new ComboBox();
            this.labelDocumentType = new Label();
            this.comboBoxDocumentTypes = new ComboBox();
            this.labelExtractionGroup = new Label();
            this.comboBoxExtractionGroups = new ComboBox();
            this.checkBoxCreateTADocument = new CheckBox();
            this.columnProcessVariables = new ColumnHeader();
            this.columnType = new ColumnHeader();
            this.columnHeaderKCValues = new ColumnHeader();
            this.tapLinksContextMenu1 = new Galtarix.TAPCommon.TAPControls.TAPLinksContextMenu(this.components);
            this.credentialsRadio = new RadioButton();
            this.radioWIndowsAuth = new RadioButton();
            this.labelPassword = new Label();
            this.label4 = new Label();
            this.tableLayoutPanel6 = new TableLayoutPanel();
            this.authUserName = new CueTextBox();
            this.cueTextBox1 = new CueTextBox();
            this.tableLayoutPanel2.SuspendLayout();
            this.tableLayoutPanel4.SuspendLayout();
            this.tabControlPages.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.tableLayoutPanel8.SuspendLayout();
            this.tableLayoutPanel3.SuspendLayout();
            this.tabPage3.SuspendLayout();
            this.groupBoxFileNaming.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.tableLayoutPanel7.SuspendLayout();
            this.groupBoxExportData.SuspendLayout();
            this.tableLayoutPanel5.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.tableLayoutPanel11.SuspendLayout();
            this.tableLayoutPanel10.SuspendLayout();
            this.tabPage4.SuspendLayout();
            this.tableLayoutPanel9.SuspendLayout();
            this.tableLayoutPanel6.SuspendLayout();
            this.SuspendLayout();
            // 
            // textBoxExporterName
            // 
            resources.ApplyResources(this.textBoxExporterName, "textBoxExporterName");
            this.textBoxExporterName.Name = "textBoxExporterName";
            this.textBoxExporterName.TextChanged += new EventHandler(this.OnExporterNameChanged);
            // 
            // labelProcesses
            // 
            resources.ApplyResources(this.labelProcesses, "labelProcesses");
            this.labelProcesses.Name = "labelProcesses";
            // 
            // comboBoxProcesses
            // 
            resources.ApplyResources(this.comboBoxProcesses, "comboBoxProcesses");
            this.comboBoxProcesses.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxProcesses.FormattingEnabled = true;
            this.comboBoxProcesses.Name = "comboBoxProcesses";
            this.comboBoxProcesses.SelectedIndexChanged += new EventHandler(this.OnSelectedTAProcess);
            // 
            // tableLayoutPanel2
            // 
            resources.ApplyResources(this.tableLayoutPanel2, "tableLayoutPanel2");
            this.tableLayoutPanel2.Controls.Add(this.textBoxExporterName, 1, 0);
            this.tableLayoutPanel2.Controls.Add(this.labelConfigurationName, 0, 0);
            this.tableLayoutPanel2.Name = "tableLayoutPanel2";
            // 
            // labelConfigurationName
            // 
            resources.ApplyResources(this.labelConfigurationName, "labelConfigurationName");
            this.labelConfigurationName.Name = "labelConfigurationName";
            // 
            // tableLayoutPanel4
            // 
            resources.ApplyResources(this.tableLayoutPanel4, "tableLayoutPanel4");
            this.tableLayoutPanel4.Controls.Add(this.buttonApply, 3, 0);
            this.tableLayoutPanel4.Controls.Add(this.buttonCancel, 2, 0);
            this.tableLayoutPanel4.Controls.Add(this.buttonOK, 1, 0);
            this.tableLayoutPanel4.Controls.Add(this.buttonHelp, 4, 0);
            this.tableLayoutPanel4.Name = "tableLayoutPanel4";
            // 
            // buttonApply
            // 
            resources.ApplyResources(this.buttonApply, "buttonApply");
            this.buttonApply.Name = "buttonApply";
            this.buttonApply.UseVisualStyleBackColor = true;
            this.buttonApply.Click += new EventHandler(this.OnButtonApplyClick);
            // 
            // buttonCancel
            // 
            resources.ApplyResources(this.buttonCancel, "buttonCancel");
            this.buttonCancel.DialogResult = DialogResult.Cancel;
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.UseVisualStyleBackColor = true;
            this.buttonCancel.Click += new EventHandler(this.OnButtonCancelClick);
            // 
            // buttonOK
            // 
            resources.ApplyResources(this.buttonOK, "buttonOK");
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.UseVisualStyleBackColor = true;
            this.buttonOK.Click += new EventHandler(this.OnButtonOkClick);
            // 
            // buttonHelp
            // 
            resources.ApplyResources(this.buttonHelp, "buttonHelp");
            this.buttonHelp.Name = "buttonHelp";
            this.buttonHelp.UseVisualStyleBackColor = true;
            this.buttonHelp.Click += new EventHandler(this.OnButtonHelpClick);
            // 
            // tabControlPages
            // 
            resources.ApplyResources(this.tabControlPages, "tabControlPages");
            this.tabControlPages.Controls.Add(this.tabPage1);
            this.tabControlPages.Controls.Add(this.tabPage3);
            this.tabControlPages.Controls.Add(this.tabPage2);
            this.tabControlPages.Controls.Add(this.tabPage4);
            this.tabControlPages.Name = "tabControlPages";
            this.tabControlPages.SelectedIndex = 0;
            this.tabControlPages.Selecting += new TabControlCancelEventHandler(this.OnSelectingConfigPage);
            this.tabControlPages.Deselecting += new TabControlCancelEventHandler(this.OnDeselectingConfigPage);
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.groupBox1);
            this.tabPage1.Controls.Add(this.tableLayoutPanel3);
            resources.ApplyResources(this.tabPage1, "tabPage1");
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            resources.ApplyResources(this.groupBox1, "groupBox1");
            this.groupBox1.Controls.Add(this.tableLayoutPanel8);
            this.groupBox1.Controls.Add(this.radioButtonCredentials);
            this.groupBox1.Controls.Add(this.radioButtonWindowsAuth);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.TabStop = false;
            // 
            // tableLayoutPanel8
            // 
            resources.ApplyResources(this.tableLayoutPanel8, "tableLayoutPanel8");
            this.tableLayoutPanel8.Controls.Add(this.labelAuthUsername, 0, 0);
            this.tableLayoutPanel8.Controls.Add(this.labelAuthPassword, 0, 1);
            this.tableLayoutPanel8.Controls.Add(this.textboxAuthUserName, 1, 0);
            this.tableLayoutPanel8.Controls.Add(this.textboxAuthPassword, 1, 1);
            this.tableLayoutPanel8.Name = "tableLayoutPanel8";
            // 
            // labelAuthUsername
            // 
            resources.ApplyResources(this.labelAuthUsername, "labelAuthUsername");
            this.labelAuthUsername.Name = "labelAuthUsername";
            // 
            // labelAuthPassword
            // 
            resources.ApplyResources(this.labelAuthPassword, "labelAuthPassword");
            this.labelAuthPassword.Name = "labelAuthPassword";
            // 
            // textboxAuthUserName
            // 
            resources.ApplyResources(this.textboxAuthUserName, "textboxAuthUserName");
            this.textboxAuthUserName.CueText = "User name";
            this.textboxAuthUserName.Name = "textboxAuthUserName";
            this.textboxAuthUserName.TextChanged += new EventHandler(this.OnAuthUsernameChanged);
            // 
            // textboxAuthPassword
            // 
            resources.ApplyResources(this.textboxAuthPassword, "textboxAuthPassword");
            this.textboxAuthPassword.CueText = "Password";
            this.textboxAuthPassword.Name = "textboxAuthPassword";
            this.textboxAuthPassword.UseSystemPasswordChar = true;
            this.textboxAuthPassword.TextChanged += new EventHandler(this.OnAuthPasswordChanged);
            // 
            // radioButtonCredentials
            // 
            resources.ApplyResources(this.radioButtonCredentials, "radioButtonCredentials");
            this.radioButtonCredentials.Name = "radioButtonCredentials";
            this.radioButtonCredentials.TabStop = true;
            this.radioButtonCredentials.UseVisualStyleBackColor = true;
            this.radioButtonCredentials.CheckedChanged += new EventHandler(this.OnWebServiceAuthTypeChanged);
            // 
            // radioButtonWindowsAuth
            // 
            resources.ApplyResources(this.radioButtonWindowsAuth, "radioButtonWindowsAuth");
            this.radioButtonWindowsAuth.Name = "radioButtonWindowsAuth";
            this.radioButtonWindowsAuth.TabStop = true;
            this.radioButtonWindowsAuth.UseVisualStyleBackColor = true;
            this.radioButtonWindowsAuth.CheckedChanged += new EventHandler(this.OnWebServiceAuthTypeChanged);
            // 
            // tableLayoutPanel3
            // 
            resources.ApplyResources(this.tableLayoutPanel3, "tableLayoutPanel3");
            this.tableLayoutPanel3.Controls.Add(this.labelURL, 0, 0);
            this.tableLayoutPanel3.Controls.Add(this.textBoxURL, 1, 0);
            this.tableLayoutPanel3.Controls.Add(this.labelUsername, 0, 1);
            this.tableLayoutPanel3.Controls.Add(this.textBoxUsername, 1, 1);
            this.tableLayoutPanel3.Controls.Add(this.labelUserPassword, 0, 2);
            this.tableLayoutPanel3.Controls.Add(this.textBoxPassword, 1, 2);
            this.tableLayoutPanel3.Name = "tableLayoutPanel3";
            // 
            // labelURL
            // 
            resources.ApplyResources(this.labelURL, "labelURL");
            this.labelURL.Name = "labelURL";
            // 
            // textBoxURL
            // 
            resources.ApplyResources(this.textBoxURL, "textBoxURL");
            this.textBoxURL.CueText = "TotalAgility SDK web services URL";
            this.textBoxURL.Name = "textBoxURL";
            this.textBoxURL.TextChanged += new EventHandler(this.OnURLChanged);
            // 
            // labelUsername
            // 
            resources.ApplyResources(this.labelUsername, "labelUsername");
            this.labelUsername.Name = "labelUsername";
            // 
            // textBoxUsername
            // 
            resources.ApplyResources(this.textBoxUsername, "textBoxUsername");
            this.textBoxUsername.CueText = "TotalAgility Resource Name";
            this.textBoxUsername.Name = "textBoxUsername";
            this.textBoxUsername.TextChanged += new EventHandler(this.OnUserNameChanged);
            // 
            // labelUserPassword
            // 
            resources.ApplyResources(this.labelUserPassword, "labelUserPassword");
            this.labelUserPassword.Name = "labelUserPassword";
            // 
            // textBoxPassword
            // 
            resources.ApplyResources(this.textBoxPassword, "textBoxPassword");
            this.textBoxPassword.CueText = "TotalAgility Resource Password";
            this.textBoxPassword.Name = "textBoxPassword";
            this.textBoxPassword.UseSystemPasswordChar = true;
            this.textBoxPassword.TextChanged += new EventHandler(this.OnUserPasswordChanged);
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.checkBoxSaveImages);
            this.tabPage3.Controls.Add(this.checkBoxExportImages);
            this.tabPage3.Controls.Add(this.groupBoxFileNaming);
            this.tabPage3.Controls.Add(this.groupBoxExportData);
            resources.ApplyResources(this.tabPage3, "tabPage3");
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // checkBoxSaveImages
            // 
            resources.ApplyResources(this.checkBoxSaveImages, "checkBoxSaveImages");
            this.checkBoxSaveImages.Name = "checkBoxSaveImages";
            this.checkBoxSaveImages.UseVisualStyleBackColor = true;
            this.checkBoxSaveImages.CheckedChanged += new EventHandler(this.OnSaveImageToFolderChanged);
            // 
            // checkBoxExportImages
            // 
            resources.ApplyResources(this.checkBoxExportImages, "checkBoxExportImages");
            this.checkBoxExportImages.Name = "checkBoxExportImages";
            this.checkBoxExportImages.UseVisualStyleBackColor = true;
            this.checkBoxExportImages.CheckedChanged += new EventHandler(this.OnExportBatchImagesChanged);
            // 
            // groupBoxFileNaming
            // 
            resources.ApplyResources(this.groupBoxFileNaming, "groupBoxFileNaming");
            this.groupBoxFileNaming.Controls.Add(this.imageFileNameControl);
            this.groupBoxFileNaming.Controls.Add(this.tableLayoutPanel1);
            this.groupBoxFileNaming.Controls.Add(this.tableLayoutPanel7);
            this.groupBoxFileNaming.Controls.Add(this.radioButtonNamingCustom);
            this.groupBoxFileNaming.Controls.Add(this.checkBoxLeadingZero);
            this.groupBoxFileNaming.Controls.Add(this.radioButtonNamingDecimal);
            this.groupBoxFileNaming.Controls.Add(this.radioButtonNamingStandard);
            this.groupBoxFileNaming.Name = "groupBoxFileNaming";
            this.groupBoxFileNaming.TabStop = false;
            // 
            // imageFileNameControl
            // 
            resources.ApplyResources(this.imageFileNameControl, "imageFileNameControl");
            this.imageFileNameControl.Name = "imageFileNameControl";
            this.imageFileNameControl.FileNameFormatChanged += new EventHandler(this.OnFileNameFormatChanged);
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.label1, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.textBoxRootFolder, 1, 0);
            this.tableLayoutPanel1.Controls.Add(this.buttonRootFolderBrowse, 2, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // textBoxRootFolder
            // 
            resources.ApplyResources(this.textBoxRootFolder, "textBoxRootFolder");
            this.textBoxRootFolder.Name = "textBoxRootFolder";
            this.textBoxRootFolder.TextChanged += new EventHandler(this.OnChangeStoragePageSettings);
            // 
            // buttonRootFolderBrowse
            // 
            resources.ApplyResources(this.buttonRootFolderBrowse, "buttonRootFolderBrowse");
            this.buttonRootFolderBrowse.Name = "buttonRootFolderBrowse";
            this.buttonRootFolderBrowse.UseVisualStyleBackColor = true;
            this.buttonRootFolderBrowse.Click += new EventHandler(this.OnRootFolderBrowse_Click);
            // 
            // tableLayoutPanel7
            // 
            resources.ApplyResources(this.tableLayoutPanel7, "tableLayoutPanel7");
            this.tableLayoutPanel7.Controls.Add(this.label3, 0, 0);
            this.tableLayoutPanel7.Controls.Add(this.comboBoxDuplicateHandling, 1, 0);
            this.tableLayoutPanel7.Name = "tableLayoutPanel7";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // comboBoxDuplicateHandling
            // 
            resources.ApplyResources(this.comboBoxDuplicateHandling, "comboBoxDuplicateHandling");
            this.comboBoxDuplicateHandling.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxDuplicateHandling.FormattingEnabled = true;
            this.comboBoxDuplicateHandling.Items.AddRange(new object[] {
            resources.GetString("comboBoxDuplicateHandling.Items"),
            resources.GetString("comboBoxDuplicateHandling.Items1"),
            resources.GetString("comboBoxDuplicateHandling.Items2")});
            this.comboBoxDuplicateHandling.Name = "comboBoxDuplicateHandling";
            this.comboBoxDuplicateHandling.SelectedValueChanged += new EventHandler(this.OnChangeStoragePageSettings);
            // 
            // radioButtonNamingCustom
            // 
            resources.ApplyResources(this.radioButtonNamingCustom, "radioButtonNamingCustom");
            this.radioButtonNamingCustom.Name = "radioButtonNamingCustom";
            this.radioButtonNamingCustom.TabStop = true;
            this.radioButtonNamingCustom.UseVisualStyleBackColor = true;
            this.radioButtonNamingCustom.CheckedChanged += new EventHandler(this.OnChangedFileNamingOption);
            // 
            // checkBoxLeadingZero
            // 
            resources.ApplyResources(this.checkBoxLeadingZero, "checkBoxLeadingZero");
            this.checkBoxLeadingZero.Name = "checkBoxLeadingZero";
            this.checkBoxLeadingZero.UseVisualStyleBackColor = true;
            this.checkBoxLeadingZero.CheckStateChanged += new EventHandler(this.OnChangeStoragePageSettings);
            // 
            // radioButtonNamingDecimal
            // 
            resources.ApplyResources(this.radioButtonNamingDecimal, "radioButtonNamingDecimal");
            this.radioButtonNamingDecimal.Name = "radioButtonNamingDecimal";
            this.radioButtonNamingDecimal.TabStop = true;
            this.radioButtonNamingDecimal.UseVisualStyleBackColor = true;
            this.radioButtonNamingDecimal.CheckedChanged += new EventHandler(this.OnChangedFileNamingOption);
            // 
            // radioButtonNamingStandard
            // 
            resources.ApplyResources(this.radioButtonNamingStandard, "radioButtonNamingStandard");
            this.radioButtonNamingStandard.Checked = true;
            this.radioButtonNamingStandard.Name = "radioButtonNamingStandard";
            this.radioButtonNamingStandard.TabStop = true;
            this.radioButtonNamingStandard.UseVisualStyleBackColor = true;
            this.radioButtonNamingStandard.CheckedChanged += new EventHandler(this.OnChangedFileNamingOption);
            // 
            // groupBoxExportData
            // 
            resources.ApplyResources(this.groupBoxExportData, "groupBoxExportData");
            this.groupBoxExportData.Controls.Add(this.tableLayoutPanel5);
            this.groupBoxExportData.Controls.Add(this.checkBoxSkipFirstPage);
            this.groupBoxExportData.Controls.Add(this.radioButtonImageOutput);
            this.groupBoxExportData.Controls.Add(this.radioButtonPDFOutput);
            this.groupBoxExportData.Name = "groupBoxExportData";
            this.groupBoxExportData.TabStop = false;
            // 
            // tableLayoutPanel5
            // 
            resources.ApplyResources(this.tableLayoutPanel5, "tableLayoutPanel5");
            this.tableLayoutPanel5.Controls.Add(this.labelImageFormatList, 0, 0);
            this.tableLayoutPanel5.Controls.Add(this.comboBoxImageFormats, 1, 0);
            this.tableLayoutPanel5.Name = "tableLayoutPanel5";
            // 
            // labelImageFormatList
            // 
            resources.ApplyResources(this.labelImageFormatList, "labelImageFormatList");
            this.labelImageFormatList.Name = "labelImageFormatList";
            // 
            // comboBoxImageFormats
            // 
            resources.ApplyResources(this.comboBoxImageFormats, "comboBoxImageFormats");
            this.comboBoxImageFormats.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxImageFormats.FormattingEnabled = true;
            this.comboBoxImageFormats.Name = "comboBoxImageFormats";
            this.comboBoxImageFormats.SelectedValueChanged += new EventHandler(this.OnChangeStoragePageSettings);
            // 
            // checkBoxSkipFirstPage
            // 
            resources.ApplyResources(this.checkBoxSkipFirstPage, "checkBoxSkipFirstPage");
            this.checkBoxSkipFirstPage.Name = "checkBoxSkipFirstPage";
            this.checkBoxSkipFirstPage.UseVisualStyleBackColor = true;
            this.checkBoxSkipFirstPage.CheckedChanged += new EventHandler(this.OnChangeStoragePageSettings);
            // 
            // radioButtonImageOutput
            // 
            resources.ApplyResources(this.radioButtonImageOutput, "radioButtonImageOutput");
            this.radioButtonImageOutput.Checked = true;
            this.radioButtonImageOutput.Name = "radioButtonImageOutput";
            this.radioButtonImageOutput.TabStop = true;
            this.radioButtonImageOutput.UseVisualStyleBackColor = true;
            this.radioButtonImageOutput.CheckedChanged += new EventHandler(this.OnChangedExportDataType);
            // 
            // radioButtonPDFOutput
            // 
            resources.ApplyResources(this.radioButtonPDFOutput, "radioButtonPDFOutput");
            this.radioButtonPDFOutput.Name = "radioButtonPDFOutput";
            this.radioButtonPDFOutput.TabStop = true;
            this.radioButtonPDFOutput.UseVisualStyleBackColor = true;
            this.radioButtonPDFOutput.CheckedChanged += new EventHandler(this.OnChangedExportDataType);
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.tableLayoutPanel11);
            this.tabPage2.Controls.Add(this.tableLayoutPanel10);
            resources.ApplyResources(this.tabPage2, "tabPage2");
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // tableLayoutPanel11
            // 
            resources.ApplyResources(this.tableLayoutPanel11, "tableLayoutPanel11");
            this.tableLayoutPanel11.Controls.Add(this.labelProcesses, 0, 1);
            this.tableLayoutPanel11.Controls.Add(this.comboBoxProcesses, 1, 1);
            this.tableLayoutPanel11.Controls.Add(this.tapLinksProcessVariables, 0, 3);
            this.tableLayoutPanel11.Controls.Add(this.labelJobCategory, 0, 0);
            this.tableLayoutPanel11.Controls.Add(this.comboBoxJobGategories, 1, 0);
            this.tableLayoutPanel11.Controls.Add(this.labelCaseRef, 0, 2);
            this.tableLayoutPanel11.Controls.Add(this.textBoxCaseRef, 1, 2);
            this.tableLayoutPanel11.Name = "tableLayoutPanel11";
            // 
            // tapLinksProcessVariables
            // 
            resources.ApplyResources(this.tapLinksProcessVariables, "tapLinksProcessVariables");
            this.tableLayoutPanel11.SetColumnSpan(this.tapLinksProcessVariables, 2);
            this.tapLinksProcessVariables.CustomMenuCaption = "Custom Constants";
            this.tapLinksProcessVariables.CustomMenuItems = new string[0];
            this.tapLinksProcessVariables.DestinationHeadingText = "Process Variables";
            this.tapLinksProcessVariables.MaxEditTextLength = 254;
            this.tapLinksProcessVariables.Name = "tapLinksProcessVariables";
            this.tapLinksProcessVariables.RequiredAttributePrefix = "*";
            this.tapLinksProcessVariables.SourceHeadingText = "Galtarix Mappings";
            this.tapLinksProcessVariables.TabStop = false;
            this.tapLinksProcessVariables.RowAfterChange += new Galtarix.TAPCommon.TAPControls.TAPLinks.RowAfterChangeEventHandler(this.OnChangedMappingRow);
            // 
            // labelJobCategory
            // 
            resources.ApplyResources(this.labelJobCategory, "labelJobCategory");
            this.labelJobCategory.Name = "labelJobCategory";
            // 
            // comboBoxJobGategories
            // 
            resources.ApplyResources(this.comboBoxJobGategories, "comboBoxJobGategories");
            this.comboBoxJobGategories.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxJobGategories.FormattingEnabled = true;
            this.comboBoxJobGategories.Name = "comboBoxJobGategories";
            this.comboBoxJobGategories.SelectedIndexChanged += new EventHandler(this.OnChangedProcessCategory);
            // 
            // labelCaseRef
            // 
            resources.ApplyResources(this.labelCaseRef, "labelCaseRef");
            this.labelCaseRef.Name = "labelCaseRef";
            // 
            // textBoxCaseRef
            // 
            resources.ApplyResources(this.textBoxCaseRef, "textBoxCaseRef");
            this.textBoxCaseRef.Name = "textBoxCaseRef";
            this.textBoxCaseRef.FileNameFormatChanged += new EventHandler(this.OnCaseRefChanged);
            // 
            // tableLayoutPanel10
            // 
            resources.ApplyResources(this.tableLayoutPanel10, "tableLayoutPanel10");
            this.tableLayoutPanel10.Controls.Add(this.radioButtonProcess, 0, 0);
            this.tableLayoutPanel10.Controls.Add(this.radioButtonCase, 1, 0);
            this.tableLayoutPanel10.Controls.Add(this.radioButtonCaseFragment, 2, 0);
            this.tableLayoutPanel10.Name = "tableLayoutPanel10";
            // 
            // radioButtonProcess
            // 
            resources.ApplyResources(this.radioButtonProcess, "radioButtonProcess");
            this.radioButtonProcess.Name = "radioButtonProcess";
            this.radioButtonProcess.TabStop = true;
            this.radioButtonProcess.UseVisualStyleBackColor = true;
            this.radioButtonProcess.CheckedChanged += new EventHandler(this.OnChangedJobType);
            // 
            // radioButtonCase
            // 
            resources.ApplyResources(this.radioButtonCase, "radioButtonCase");
            this.radioButtonCase.Name = "radioButtonCase";
            this.radioButtonCase.TabStop = true;
            this.radioButtonCase.UseVisualStyleBackColor = true;
            this.radioButtonCase.CheckedChanged += new EventHandler(this.OnChangedJobType);
            // 
            // radioButtonCaseFragment
            // 
            resources.ApplyResources(this.radioButtonCaseFragment, "radioButtonCaseFragment");
            this.radioButtonCaseFragment.Name = "radioButtonCaseFragment";
            this.radioButtonCaseFragment.TabStop = true;
            this.radioButtonCaseFragment.UseVisualStyleBackColor = true;
            this.radioButtonCaseFragment.CheckedChanged += new EventHandler(this.OnChangedJobType);
            // 
            // tabPage4
            // 
            this.tabPage4.Controls.Add(this.tableLayoutPanel9);
            this.tabPage4.Controls.Add(this.checkBoxCreateTADocument);
            resources.ApplyResources(this.tabPage4, "tabPage4");
            this.tabPage4.Name = "tabPage4";
            this.tabPage4.UseVisualStyleBackColor = true;
            // 
            // tableLayoutPanel9
            // 
            resources.ApplyResources(this.tableLayoutPanel9, "tableLayoutPanel9");
            this.tableLayoutPanel9.Controls.Add(this.tapLinksDocumentFields, 0, 3);
            this.tableLayoutPanel9.Controls.Add(this.labelDocumentCategory, 0, 0);
            this.tableLayoutPanel9.Controls.Add(this.comboBoxDocumentCategory, 1, 0);
            this.tableLayoutPanel9.Controls.Add(this.labelDocumentType, 0, 2);
            this.tableLayoutPanel9.Controls.Add(this.comboBoxDocumentTypes, 1, 2);
            this.tableLayoutPanel9.Controls.Add(this.labelExtractionGroup, 0, 1);
            this.tableLayoutPanel9.Controls.Add(this.comboBoxExtractionGroups, 1, 1);
            this.tableLayoutPanel9.Name = "tableLayoutPanel9";
            // 
            // tapLinksDocumentFields
            // 
            resources.ApplyResources(this.tapLinksDocumentFields, "tapLinksDocumentFields");
            this.tableLayoutPanel9.SetColumnSpan(this.tapLinksDocumentFields, 2);
            this.tapLinksDocumentFields.CustomMenuCaption = "Custom Constants";
            this.tapLinksDocumentFields.CustomMenuItems = new string[0];
            this.tapLinksDocumentFields.DestinationHeadingText = "Document Fields";
            this.tapLinksDocumentFields.MaxEditTextLength = 254;
            this.tapLinksDocumentFields.Name = "tapLinksDocumentFields";
            this.tapLinksDocumentFields.RequiredAttributePrefix = "*";
            this.tapLinksDocumentFields.SourceHeadingText = "Galtarix Mappings";
            this.tapLinksDocumentFields.TabStop = false;
            this.tapLinksDocumentFields.RowAfterChange += new Galtarix.TAPCommon.TAPControls.TAPLinks.RowAfterChangeEventHandler(this.OnDocumentFieldsMappingChanged);
            // 
            // labelDocumentCategory
            // 
            resources.ApplyResources(this.labelDocumentCategory, "labelDocumentCategory");
            this.labelDocumentCategory.Name = "labelDocumentCategory";
            // 
            // comboBoxDocumentCategory
            // 
            resources.ApplyResources(this.comboBoxDocumentCategory, "comboBoxDocumentCategory");
            this.comboBoxDocumentCategory.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxDocumentCategory.FormattingEnabled = true;
            this.comboBoxDocumentCategory.Name = "comboBoxDocumentCategory";
            this.comboBoxDocumentCategory.SelectedIndexChanged += new EventHandler(this.OnChangedDocumentClassificationGroup);
            // 
            // labelDocumentType
            // 
            resources.ApplyResources(this.labelDocumentType, "labelDocumentType");
            this.labelDocumentType.Name = "labelDocumentType";
            // 
            // comboBoxDocumentTypes
            // 
            resources.ApplyResources(this.comboBoxDocumentTypes, "comboBoxDocumentTypes");
            this.comboBoxDocumentTypes.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxDocumentTypes.FormattingEnabled = true;
            this.comboBoxDocumentTypes.Name = "comboBoxDocumentTypes";
            this.comboBoxDocumentTypes.SelectedIndexChanged += new EventHandler(this.OnChangedDocumentType);
            // 
            // labelExtractionGroup
            // 
            resources.ApplyResources(this.labelExtractionGroup, "labelExtractionGroup");
            this.labelExtractionGroup.Name = "labelExtractionGroup";
            // 
            // comboBoxExtractionGroups
            // 
            resources.ApplyResources(this.comboBoxExtractionGroups, "comboBoxExtractionGroups");
            this.comboBoxExtractionGroups.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxExtractionGroups.FormattingEnabled = true;
            this.comboBoxExtractionGroups.Name = "comboBoxExtractionGroups";
            this.comboBoxExtractionGroups.SelectedIndexChanged += new EventHandler(this.OnChangedDocumentExtractionGroup);
            // 
            // checkBoxCreateTADocument
            // 
            resources.ApplyResources(this.checkBoxCreateTADocument, "checkBoxCreateTADocument");
            this.checkBoxCreateTADocument.Name = "checkBoxCreateTADocument";
            this.checkBoxCreateTADocument.UseVisualStyleBackColor = true;
            this.checkBoxCreateTADocument.CheckedChanged += new EventHandler(this.OnCreateTADocumentChanged);
            // 
            // columnProcessVariables
            // 
            resources.ApplyResources(this.columnProcessVariables, "columnProcessVariables");
            // 
            // columnType
            // 
            resources.ApplyResources(this.columnType, "columnType");
            // 
            // columnHeaderKCValues
            // 
            resources.ApplyResources(this.columnHeaderKCValues, "columnHeaderKCValues");
            // 
            // tapLinksContextMenu1
            // 
            this.tapLinksContextMenu1.Name = "tapLinksContextMenu1";
            resources.ApplyResources(this.tapLinksContextMenu1, "tapLinksContextMenu1");
            // 
            // credentialsRadio
            // 
            resources.ApplyResources(this.credentialsRadio, "credentialsRadio");
            this.credentialsRadio.Name = "credentialsRadio";
            this.credentialsRadio.TabStop = true;
            this.credentialsRadio.UseVisualStyleBackColor = true;
            // 
            // radioWIndowsAuth
            // 
            resources.ApplyResources(this.radioWIndowsAuth, "radioWIndowsAuth");
            this.radioWIndowsAuth.Name = "radioWIndowsAuth";
            this.radioWIndowsAuth.TabStop = true;
            this.radioWIndowsAuth.UseVisualStyleBackColor = true;
            // 
            // labelPassword
            // 
            resources.ApplyResources(this.labelPassword, "labelPassword");
            this.labelPassword.Name = "labelPassword";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // tableLayoutPanel6
            // 
            resources.ApplyResources(this.tableLayoutPanel6, "tableLayoutPanel6");
            this.tableLayoutPanel6.Controls.Add(this.tableLayoutPanel2, 0, 0);
            this.tableLayoutPanel6.Controls.Add(this.tableLayoutPanel4, 0, 2);
            this.tableLayoutPanel6.Controls.Add(this.tabControlPages, 0, 1);
            this.tableLayoutPanel6.Name = "tableLayoutPanel6";
            // 
            // authUserName
            // 
            resources.ApplyResources(this.authUserName, "authUserName");
            this.authUserName.CueText = "User name";
            this.authUserName.Name = "authUserName";
            // 
            // cueTextBox1
            // 
            resources.ApplyResources(this.cueTextBox1, "cueTextBox1");
            this.cueTextBox1.CueText = "Password";
            this.cueTextBox1.Name = "cueTextBox1";
            this.cueTextBox1.UseSystemPasswordChar = true;
            // 
            // ConfigDialog
            // 
            this.AcceptButton = this.buttonOK;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = AutoScaleMode.Font;
            this.CancelButton = this.buttonCancel;
            this.Controls.Add(this.tableLayoutPanel6);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ConfigDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.FormClosed += new FormClosedEventHandler(this.OnFormClosed);
            this.Shown += new EventHandler(this.OnFormShown);
            this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.OnHelpRequested);
            this.tableLayoutPanel2.ResumeLayout(false);
            this.tableLayoutPanel2.PerformLayout();
            this.tableLayoutPanel4.ResumeLayout(false);
            this.tableLayoutPanel4.PerformLayout();
            this.tabControlPages.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.tableLayoutPanel8.ResumeLayout(false);
            this.tableLayoutPanel8.PerformLayout();
            this.tableLayoutPanel3.ResumeLayout(false);
            this.tableLayoutPanel3.PerformLayout();
            this.tabPage3.ResumeLayout(false);
            this.tabPage3.PerformLayout();
            this.groupBoxFileNaming.ResumeLayout(false);
            this.groupBoxFileNaming.PerformLayout();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.tableLayoutPanel7.ResumeLayout(false);
            this.tableLayoutPanel7.PerformLayout();
            this.groupBoxExportData.ResumeLayout(false);
            this.groupBoxExportData.PerformLayout();
            this.tableLayoutPanel5.ResumeLayout(false);
            this.tableLayoutPanel5.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.tableLayoutPanel11.ResumeLayout(false);
            this.tableLayoutPanel11.PerformLayout();
            this.tableLayoutPanel10.ResumeLayout(false);
            this.tableLayoutPanel10.PerformLayout();
            this.tabPage4.ResumeLayout(false);
            this.tabPage4.PerformLayout();
            this.tableLayoutPanel9.ResumeLayout(false);
            this.tableLayoutPanel9.PerformLayout();
            this.tableLayoutPanel6.ResumeLayout(false);
            this.tableLayoutPanel6.PerformLayout();
            this.ResumeLayout(false);
        }

        private TextBox textBoxExporterName;
        private TableLayoutPanel tableLayoutPanel2;
        private Label labelConfigurationName;
        private Label labelProcesses;
        private TableLayoutPanel tableLayoutPanel4;
        private Button buttonHelp;
        private Button buttonApply;
        private Button buttonCancel;
        /// <summary>
        /// Has no DialogResult; Enter or a click (it is the AcceptButton) closes the form only when
        /// OnButtonOkClick sets one.
        /// </summary>
        private Button buttonOK;
        private ComboBox comboBoxProcesses;
        /// <summary>
        /// Tabs are added as server, storage, process, document; ConfigPages values are used as
        /// indexes into this order.
        /// </summary>
        private TabControl tabControlPages;
        private TabPage tabPage1;
        private TableLayoutPanel tableLayoutPanel3;
        private Label labelURL;
        private CueTextBox textBoxURL;
        private Label labelUsername;
        private CueTextBox textBoxUsername;
        private TabPage tabPage2;
        private Galtarix.TAPCommon.TAPControls.TAPLinks tapLinksProcessVariables;
        private ColumnHeader columnProcessVariables;
        private ColumnHeader columnType;
        private ColumnHeader columnHeaderKCValues;
        private TabPage tabPage3;
        private GroupBox groupBoxFileNaming;
        private GroupBox groupBoxExportData;
        private TableLayoutPanel tableLayoutPanel5;
        private Label labelImageFormatList;
        private ComboBox comboBoxImageFormats;
        private CheckBox checkBoxSkipFirstPage;
        private RadioButton radioButtonImageOutput;
        private RadioButton radioButtonPDFOutput;
        private RadioButton radioButtonNamingCustom;
        private CheckBox checkBoxLeadingZero;
        private RadioButton radioButtonNamingDecimal;
        private RadioButton radioButtonNamingStandard;
        private TableLayoutPanel tableLayoutPanel7;
        private Label label3;
        /// <summary>
        /// Its three items come from resources, in the order SetExportImagesConfigData casts to
        /// DuplicateNameHandling.
        /// </summary>
        private ComboBox comboBoxDuplicateHandling;
        private CheckBox checkBoxExportImages;
        private TableLayoutPanel tableLayoutPanel1;
        private Label label1;
        private TextBox textBoxRootFolder;
        private Button buttonRootFolderBrowse;
        private CustomFileName imageFileNameControl;
        private GroupBox groupBox1;
        private RadioButton radioButtonCredentials;
        private RadioButton radioButtonWindowsAuth;
        private TableLayoutPanel tableLayoutPanel8;
        private Label labelAuthUsername;
        private Label labelAuthPassword;
        private CueTextBox textboxAuthUserName;
        private CueTextBox textboxAuthPassword;
        private Galtarix.TAPCommon.TAPControls.TAPLinksContextMenu tapLinksContextMenu1;
        private RadioButton credentialsRadio;
        private RadioButton radioWIndowsAuth;
        private Label labelPassword;
        private Label label4;
        private CueTextBox authUserName;
        private CueTextBox cueTextBox1;
        private CheckBox checkBoxSaveImages;
        private Label labelUserPassword;
        private CueTextBox textBoxPassword;
        private TabPage tabPage4;
        private TableLayoutPanel tableLayoutPanel9;
        private Label labelDocumentCategory;
        private ComboBox comboBoxDocumentCategory;
        private Label labelDocumentType;
        private ComboBox comboBoxDocumentTypes;
        private CheckBox checkBoxCreateTADocument;
        private Galtarix.TAPCommon.TAPControls.TAPLinks tapLinksDocumentFields;
        private TableLayoutPanel tableLayoutPanel10;
        private RadioButton radioButtonProcess;
        private RadioButton radioButtonCase;
        private RadioButton radioButtonCaseFragment;
        private TableLayoutPanel tableLayoutPanel11;
        private Label labelJobCategory;
        private ComboBox comboBoxJobGategories;
        private Label labelCaseRef;
        private CustomFileName textBoxCaseRef;
        private TableLayoutPanel tableLayoutPanel6;
        private Label labelExtractionGroup;
        private ComboBox comboBoxExtractionGroups;
        /// <summary>
        /// Holds components such as the links context menu so Dispose can release them.
        /// </summary>
        private IContainer components;

        #endregion

        /// <summary>
        /// Handles changing of TA process.
        /// </summary>
        /// <param name="sender">
        /// The event sender.
        /// </param>
        /// <param name="e">
        /// They event arguments.
        /// </param>
        protected virtual void OnSelectedTAProcess(object sender, EventArgs e)
        {
            try
            {
                // InitVariables runs before the configured process changes, so it can tell whether
                // the selection is the saved process.
                this.InitVariables(this.SelectedProcess);
            }
            catch (Exception ex)
            {
                // Failures are logged and shown, but the steps below still run and the document
                // page is reloaded.
                Logger.LogError("Failed to init process variables. Error: {0}", ex.Message);
                this.ShowErrorMessage(String.Format("{0} {1}", Properties.Resources.UnableToLoadProcessVariables, ex.Message));
            }

            var selectedProcess = this.SelectedProcess;
            this.tapLinksProcessVariables.Enabled = selectedProcess != null;
            if (selectedProcess != null)
            {
                // Moving from a configured process to another resets the document settings,
                // warning first when document creation is checked; Ids are compared ignoring case.
                if ((string.Compare(this._configData.Process.Id, selectedProcess.Id, StringComparison.InvariantCultureIgnoreCase) != 0) &&
                    (!string.IsNullOrEmpty(this._configData.Process.Id)))
                {
                    if (this.checkBoxCreateTADocument.Checked)
                    {
                        this.ShowWarningMessage(Properties.Resources.DocumentConfigurationHasBeenReset);
                    }
                    this._configData.TADocumentType = null;
                    this._configData.TAExtractionGroup = null;
                    this._configData.TAClassificationGroup = null;
                    this._configData.CreateTADocument = false;
                }

                // The selection becomes the configured process only after InitVariables has used
                // the previous value.
                this._configData.Process = selectedProcess;
            }

            // Relies on ProcessAcceptDocument and ProcessClassificationGroup set by InitVariables.
            this.LoadTADocumentForProcess();

            // Marks data changed on every selection, including those made while loading after
            // logon.
            this.SetDataChanged();
        }

        /// <summary>
        /// Called when [changed mapping row].
        /// </summary>
        /// <param name="row">The row.</param>
        protected virtual void OnChangedMappingRow(Galtarix.TAPCommon.TAPControls.TAPLinksRow row)
        {
            if (this._initialUpdate)
            {
                return;
            }
            TADestination adDest = row.Destination as TADestination;
            // Rows that are not TADestination objects are ignored entirely.
            if (adDest != null)
            {
                switch (adDest.VariableType)
                {
                    case (int)ETAVariableType.ComplexList:
                        {
                            try
                            {
                                this.ValidateComplexValue(row.SourceText, row.Destination.ID, this.tapLinksProcessVariables);
                            }
                            catch (ExportException ex)
                            {
                                this.ShowErrorMessage(ex.Message);
                            }
                            break;
                        }

                    case (int)ETAVariableType.Group:
                        {
                            // Both group and grid are read-only!
                            break;
                        }

                    case (int)ETAVariableType.ComplexGrid:
                        {
                            // Both group and grid are read-only!
                            break;
                        }
                    default:
                        {
                            // Nothing to do!
                            break;
                        }
                }
                // Any edit of a TADestination row marks the process links for saving, even when
                // validation showed an error.
                this._linksChanged = true;
                this.SetDataChanged();
            }
        }

        /// <summary>
        /// Inits the processes tab.
        /// </summary>
        private void InitProcessesTab()
        {
            this.tapLinksProcessVariables.AutoSize = false;
            this.textBoxCaseRef.AutoSize = false;
            // Binds the process variable link editor to the release setup data; InitVariables adds
            // its rows per process.
            this.tapLinksProcessVariables.Init(this._dataStorage.SetupDataAdapter);
        }

        /// <summary>
        /// Loads the processes tab config.
        /// </summary>
        /// <exception cref="ExportException">Throws on failure to load process configuration</exception>
        private void LoadProcessesTabConfig()
        {
            try
            {
                // Set inside try so the finally always clears it, even when a server call fails.
                this._initialUpdate = true;
                // Checking a radio button raises OnChangedJobType. With _initialUpdate set it
                // stores no job type and loads no processes, though it still clears the variable
                // rows.
                this.radioButtonProcess.Checked = this._configData.TAJobType == TAJobType.Process;
                this.radioButtonCase.Checked = this._configData.TAJobType == TAJobType.Case;
                this.radioButtonCaseFragment.Checked = this._configData.TAJobType == TAJobType.CaseFragment;

                this.textBoxCaseRef.Init(this.GetExportValuesMenu());
                // The case reference control gets both its structured values and a display text
                // built from the same stored links.
                this.textBoxCaseRef.ExportValues = this._dataStorage.GetCaseRefLinks().LinksAsCaseRefValues().ToList();
                this.textBoxCaseRef.Text = this._dataStorage.GetCaseRefLinks().LinksAsStorageFolderValues().ExportValuesToPathString(false);

                // Categories load first: selecting one raises OnChangedProcessCategory, which
                // fills the process list and selects the saved process that LoadProcesses then
                // checks.
                this.LoadProcessCategories();
                this.LoadProcesses();
            }
            catch (Exception ex)
            {
                // Any failure is rethrown as ExportException, which LogonTAServer catches to log
                // off and show.
                throw new ExportException(String.Format("{0} {1}", Properties.Resources.UnableToLoadProcesses, ex.Message));
            }
            finally
            {
                this._initialUpdate = false;
            }
        }

        /// <summary>
        /// Loads the process cateogires.
        /// </summary>
        private void LoadProcessCategories()
        {
            // An All entry with an empty Id heads the list and is passed as the category when no
            // other is chosen.
            var allCategory = new TAIdentity { Id = string.Empty, Name = Properties.Resources.AllCategories };
            var currentCategories = new List<TAIdentity> { allCategory };
            currentCategories.AddRange(this._serverConnector.GetCategories());
            this.comboBoxJobGategories.Items.Clear();
            this.comboBoxJobGategories.Items.AddRange(currentCategories.ToArray());

            // A saved empty Id matches the All entry; a null Id matches nothing and reaches the
            // branch below without a warning.
            var selectedCategory = currentCategories.FirstOrDefault(category => string.Compare(category.Id, this._configData.TADocumentCategory.Id, StringComparison.OrdinalIgnoreCase) == 0);

            if (selectedCategory == null)
            {
                // A saved category Id that the server no longer lists is reported and reset to
                // All.
                if (!string.IsNullOrEmpty(this._configData.TADocumentCategory.Id))
                {
                    this.ShowWarningMessage(String.Format(CultureInfo.CurrentCulture, Properties.Resources.CategoryDeleted, this._configData.TADocumentCategory.Name));
                    this._configData.TADocumentCategory = allCategory;
                }

                selectedCategory = allCategory;
            }

            // Items was just cleared, so selecting raises SelectedIndexChanged and runs
            // OnChangedProcessCategory.
            this.comboBoxJobGategories.SelectedItem = selectedCategory;
        }

        /// <summary>
        /// Load processes.
        /// </summary>
        private void LoadProcesses()
        {
            // The index was set by OnChangedProcessCategory: the saved process, or -1 when it was
            // not listed.
            int selectedProcessIndex = this.comboBoxProcesses.SelectedIndex;
            // After a URL change the user decides whether the process found on the new server
            // stays configured.
            if (selectedProcessIndex != -1 && this._serverUrlHasChanged)
            {
                if (this.ShowMessage(Properties.Resources.KeepProcessOnUrlChangeQuestion, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                {
                    selectedProcessIndex = -1;
                    this._configData.Process = new TAIdentity();
                }
            }

            // A missing process is reported as deleted only when the URL is unchanged; after a URL
            // change it is cleared without a warning.
            if (selectedProcessIndex == -1)
            {
                if (!this._serverUrlHasChanged && !string.IsNullOrEmpty(this._configData.Process.Name))
                {
                    this.ShowWarningMessage(String.Format(CultureInfo.CurrentCulture, Properties.Resources.ProcessDeleted, this._configData.Process.Name));
                }
                this._configData.Process = new TAIdentity();
            }

            // The URL change is answered once; later logons treat the URL as unchanged.
            this._serverUrlHasChanged = false;


            // Assigns only on a real change. When the user declined to keep the process, assigning
            // -1 runs OnSelectedTAProcess with no process, which clears the variable rows.
            if (this.comboBoxProcesses.SelectedIndex != selectedProcessIndex)
            {
                this.comboBoxProcesses.SelectedIndex = selectedProcessIndex;
            }
        }

        /// <summary>
        /// Saves connector and TAP link in local storage for later use.
        /// </summary>
        private void SaveTAPLinks()
        {
            // Validation runs inside PrepareTAPLinkValues, so an invalid row throws before
            // anything is stored.
            this._dataStorage.SetLinks(this.PrepareTAPLinkValues(this.tapLinksProcessVariables, FieldsLink.FieldsLinkType.VariablesLink));
        }

        /// <summary>
        /// Sets mapping config data.
        /// </summary>
        /// <exception cref="ExportException">Case reference for case types is required</exception>
        private void SetMappingConfigData()
        {
            // A process is required; this runs before any mapping is stored.
            if (string.IsNullOrEmpty(this._configData.Process.Id))
            {
                throw new ExportException(Properties.Resources.ProcessIsNotSpecified);
            }

            // Case and case fragment jobs need at least one case reference value, which is stored
            // immediately.
            if (this._configData.TAJobType != TAJobType.Process)
            {
                var caseRef = this.textBoxCaseRef.ExportValues.LinksFromCaseRef().ToList();
                if (!caseRef.Any())
                {
                    throw new ExportException(Properties.Resources.CaseRefIsEmpty);
                }

                this._dataStorage.SetCaseRefLinks(caseRef);
            }

            // Process links are rewritten only after a row edit or after orphaned links were
            // found.
            if (this._linksChanged)
            {
                this.SaveTAPLinks();
            }
        }

        /// <summary>
        /// Handles loading of TAP links.
        /// </summary>
        private void LoadTAPLinks()
        {
            var orphanedLink = this.LoadTAPLinkValues(this._dataStorage.GetLinks(), this.tapLinksProcessVariables);
            // Orphaned process links are always reported, and the changed flag makes
            // SetMappingConfigData rewrite the links on the next apply.
            if (orphanedLink)
            {
                this.ShowWarningMessage(Properties.Resources.DeletedLinkedField);
                this._linksChanged = true;
                this.SetDataChanged();
            }
        }

        /// <summary>
        /// Handles initialization for variables.
        /// </summary>
        /// <param name="process">
        /// The process to be initialized.
        /// </param>
        private void InitVariables(TAProcess process)
		{
            using (new WaitCursor(this))
            {
                // Process-derived settings are cleared first, so a null process or a failed server
                // call leaves none of the previous process's data.
                this.tapLinksProcessVariables.RemoveAllRows();
                this._configData.ProcessVariables = null;
                this._configData.ProcessAcceptDocument = false;
                this._configData.ProcessClassificationGroup = null;
                this.tapLinksProcessVariables.Enabled = process != null;

                if (process != null)
                {
                    var processVariables = this._serverConnector.GetProcessVariables(process);
                    if (processVariables != null)
                    {
                        // A result that is already an IList keeps the order the connector
                        // returned; any other sequence is sorted by name.
                        this._configData.ProcessVariables = 
                            processVariables is IList<TAVariable> ? 
                            (IList<TAVariable>) processVariables : 
                            processVariables.OrderBy(o => o.Name).ToList();
                    }

                    // The process accepts documents when any variable is a TADocument or
                    // StructuredTADocument variable.
                    var documentVariable = this._configData.ProcessVariables == null ? null :
                            this._configData.ProcessVariables.FirstOrDefault(v => v.VariableType == (int)ETAVariableType.TADocument || v.VariableType == (int)ETAVariableType.StructuredTADocument);
                    this._configData.ProcessAcceptDocument = (documentVariable != null);
                    this._configData.ProcessClassificationGroup = this._serverConnector.GetProcessClassificationGroup(process);

                    if (this._configData.ProcessVariables != null)
                    {
                        // Document variables get no mapping row; they only set
                        // ProcessAcceptDocument.
                        foreach (var variable in this._configData.ProcessVariables)
                        {
                            //  Skip document type variables.
                            if (variable.VariableType == (int)ETAVariableType.TADocument ||
                                variable.VariableType == (int)ETAVariableType.StructuredTADocument)
                            {
                                continue;
                            }

                            this.tapLinksProcessVariables.AddRow(new TADestination(variable), string.Empty);
                        }
                    }

                    // Saved links belong to the configured process, so they are restored only when
                    // the selection is that process; _configData.Process still holds the earlier
                    // value here.
                    if (!this.DidConfigChange(this._configData.Process.Id, process.Id))
                    {
                        this.LoadTAPLinks();
                    }
                }
            }
		}

        /// <summary>
        /// Handles base process type choice.
        /// </summary>
        /// <param name="sender">
        /// The event sender.
        /// </param>
        /// <param name="e">
        /// The event arguments.
        /// </param>
        private void OnChangedJobType(object sender, EventArgs e)
        {
            var jobTypeRadio = sender as RadioButton;

            // Switching radio buttons raises CheckedChanged on both the cleared and the newly
            // checked button; only the checked one continues.
            if (jobTypeRadio == null || !jobTypeRadio.Checked)
            {
                return;
            }
            TAJobType jobType = TAJobType.Process;
            if (this.radioButtonCase.Checked)
            {
                jobType = TAJobType.Case;
            }
            else if (this.radioButtonCaseFragment.Checked)
            {
                jobType = TAJobType.CaseFragment;
            }

            // Only case types use a case reference, so for Process the text is cleared.
            this.textBoxCaseRef.Enabled = jobType != TAJobType.Process;
            if (!this.textBoxCaseRef.Enabled)
            {
                this.textBoxCaseRef.Text = string.Empty;
            }
            // A different job type clears the configured process, even during the initial load.
            if (this._configData.TAJobType != jobType)
            {
                this._configData.Process = new TAIdentity();
            }

            this.tapLinksProcessVariables.RemoveAllRows();

            if (!this._initialUpdate)
            {
                // The job type is stored and processes reloaded only for user changes.
                this._configData.TAJobType = jobType;
                try
                {
                    // A null sender makes OnChangedProcessCategory rethrow its errors, so they are
                    // shown here.
                    this.OnChangedProcessCategory(null, EventArgs.Empty);
                }
                catch (Exception ex)
                {
                    this.ShowErrorMessage(ex.Message);
                }
            }
        }

        /// <summary>
        /// Handles changing of process category.
        /// </summary>
        /// <param name="sender">
        /// The event sender.
        /// </param>
        /// <param name="e">
        /// The event arguments.
        /// </param>
        private void OnChangedProcessCategory(object sender, EventArgs e)
        {
            var selectedCategory = this.comboBoxJobGategories.SelectedItem as TAIdentity;

            if (!this._initialUpdate)
            {
                // A missing selection counts as a category with no Id; a category change clears
                // the configured process.
                var category = selectedCategory ?? new TAIdentity();
                if (string.Compare(this._configData.TADocumentCategory.Id, category.Id, StringComparison.OrdinalIgnoreCase) != 0)
                {
                    this._configData.Process = new TAIdentity();
                }
                this._configData.TADocumentCategory = category;
                this.SetDataChanged();
            }

            this.comboBoxProcesses.Items.Clear();
            try
            {
                // Processes are fetched for the selected category and the configured job type; a
                // null category is passed as is.
                var processes = this._serverConnector.GetProcesses(selectedCategory, this._configData.TAJobType);
                this.comboBoxProcesses.Items.AddRange(processes.ToArray());

                // A configured process is selected by Id ignoring case, or SelectedIndex becomes
                // -1 when it is absent, which raises OnSelectedTAProcess if the index changes.
                if (!string.IsNullOrEmpty(this._configData.Process.Id))
                {
                    int selectedIndex = -1;
                    int index = 0;
                    foreach (var process in processes)
                    {
                        if (string.Equals(process.Id, this._configData.Process.Id, StringComparison.OrdinalIgnoreCase))
                        {
                            selectedIndex = index;
                            break;
                        }
                        ++index;
                    }

                    this.comboBoxProcesses.SelectedIndex = selectedIndex;
                }

                // Mapping is possible only with a selected process.
                this.tapLinksProcessVariables.Enabled = this.comboBoxProcesses.SelectedIndex != -1;
            }
            catch (Exception ex)
            {
                // Errors go back to a caller that passed a null sender, such as OnChangedJobType;
                // for user selections they are shown here.
                if (sender == null)
                {
                    throw;
                }

                this.ShowErrorMessage(ex.Message);
            }
        }
    }
}
