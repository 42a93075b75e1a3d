namespace CYSADEX.Productgroup.Product.Wizards.Panel
{
    partial class WizardSerieButton
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Component Designer generated code

        private DevExpress.XtraEditors.PictureEdit pictureEdit1;

        #endregion
    }
}
