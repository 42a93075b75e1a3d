/*
 * Asks the user to confirm deleting one item or several, and records a "do not show again" choice.
 * The constructor picks the English phrase for the item count. The Load handler translates the
 * captions and puts the translated phrase into the {0} slot of the message. Both buttons get their
 * DialogResult from the designer and share btn_Click, which writes the checkbox into the units
 * settings and then closes the form.
 */
using DevExpress.XtraEditors;
using CommonServiceLocator;
using CYSADEX.Core;
using CYSADEX.Core.Settings;
using System;
using System.Linq;

namespace CYSADEX.Presentation.Common.Dialogs
{
    public partial class DeleteDialog : XtraForm
    {
        private const string oneItem = "this item";
        private const string manyItems = "these items";

        private ITranslatingService _translator;

        private string Many { get; set; }

        public DeleteDialog()
        {
            Many = oneItem;
            InitializeComponent();
        }

        public DeleteDialog(bool many)
            : this()
        {
            // For many = true, "these items" is translated on Load and fills {0}, giving "Are you
            // sure you want to delete these items" before translation.
            Many = many ? manyItems : oneItem;
        }

        private void btn_Click(object sender, EventArgs e)
        {
            CheckAndSaveSettings();
            Close();
        }

        private void CheckAndSaveSettings()
        {
            var settingsService = ServiceLocator.Current.GetInstance<ISettingsService>();
            // Saving is skipped when the stored flag already equals the checkbox.
            if (settingsService.GetSettings<Core.Settings.Data.SettingsUnitsData>().DeleteConfirmationIgnore == cbNeverShowDeleteConfirmation.Checked)
            {
                // No need to save
                return;
            }
            // First() throws if no SettingsUnitsController is registered; the null check below
            // catches only Data that is not SettingsUnitsData.
            var setting = settingsService.SettingsControllers.OfType<SettingsUnitsController>().First().Data
                as Core.Settings.Data.SettingsUnitsData;
            if (setting == null)
            {
                throw new Exception("Setting controller not found. It is impossible");
            }
            setting.DeleteConfirmationIgnore = cbNeverShowDeleteConfirmation.Checked;
            settingsService.Save<Core.Settings.Data.SettingsUnitsData>();
        }

        private void DeleteDialog_Load(object sender, EventArgs e)
        {
            TranslateCaptions();
        }

        private void TranslateCaptions()
        {
            _translator = ServiceLocator.Current.GetInstance<ITranslatingService>();
            cbNeverShowDeleteConfirmation.Text = _translator.Translate(cbNeverShowDeleteConfirmation.Text);
            var lblMessageText = _translator.Translate(lblMessage.Text);
            string many = _translator.Translate(Many);
            // If the translated message has no {0}, the phrase is dropped; unmatched braces make
            // Format throw.
            lblMessage.Text = string.Format(lblMessageText, many);
        }
    }
}
