/*
 * Holds the serializable state of the product wizard: the selected product, the selected generic
 * product and flags for dirtiness, validity and changes to the project. Setting IsProductValid
 * recomputes validity and savability. It publishes ValidityChangedMessage or
 * SavabilityChangedMessage through the notification service from the service locator, but only
 * when a value differs from the last one sent. Savability depends only on whether a generic
 * product is selected, and validity only on IsProductValid. SelectedGenericProduct marks the data
 * dirty and raises PropertyChanged, and ResetIsDirtyToProject clears both dirty flags.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Xml.Serialization;
using CommonServiceLocator;
using CYSADEX.Core;
using CYSADEX.Core.Model;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Services;
using CYSADEX.Data;
using CYSADEX.Data.Models;
using CYSADEX.Data.Product.Models;
using CYSADEX.Productgroup.Product.Wizards.Panel;

namespace CYSADEX.Productgroup.Product.Wizards.Model
{
    [Serializable]
    [DataContract]
    public class ProductWizardData
        : WizardData
    {
        private const string _WizardName = "ProductWizard";

        /// <summary>
        /// Left out of binary serialization and, lacking DataMember, of data contract serialization
        /// too, so a deserialized instance starts with false.
        /// </summary>
        [NonSerialized]
        private bool _isDirty = false;
        [DataMember]
        private bool _isDirtyToProject = false;

        [DataMember]
        private ProductData _selectionData = null;

        [DataMember]
        private ProductData _selectedGenericProduct = null;

        public delegate void PropertyChangedEventHandler(object sender, System.ComponentModel.PropertyChangedEventArgs e);


        public event PropertyChangedEventHandler PropertyChanged;



        public IEnumerable<ProductWizardSearchResultingListStructureLegacy> Search_3_ControlComponentsData
        {
            get;

            set;
        }

        /// <summary>
        /// Marks the data dirty directly, not through SetDirty, so no PropertyChanged event or
        /// message follows.
        /// </summary>
        public ProductData SelectedProduct
        {
            get{ return this._selectionData;}
            set{
                this._selectionData = value;
                this._isDirty = true;
            }
        }

        public override String WizardName
        {
            get { return _WizardName; }
        }

        /// <summary>
        /// Gets or sets the selected generic product
        /// </summary>
        public ProductData SelectedGenericProduct
        {
            get{ return this._selectedGenericProduct;}
            set{this._selectedGenericProduct = value;
                this.SetDirty("SelectedGenericProduct");
            }
        }

        public override bool IsDirty
        {
            get { return _isDirty; }
            set
            {
                _isDirty = value;
            }
        }

        /// <summary>
        /// Always returns an empty string, and assignments are ignored.
        /// </summary>
        public override string Title
        {
            get
            {
                return String.Empty;
            }
            set
            {

            }
        }

        /// <summary>
        /// Needs a generic product to be chosen; SelectedProduct plays no part.
        /// </summary>
        public override bool IsSavable()
        {
            return this._selectedGenericProduct != null;
        }

        public override bool IsDirtyToProject
        {
            get { return _isDirtyToProject; }
        }

        public override bool IsValid()
        {
            return _isProductValid;
        }

        /// <summary>
        /// Clears IsDirty through the property and the project flag through its field.
        /// </summary>
        public override void ResetIsDirtyToProject()
        {
            this.IsDirty = false;
            this._isDirtyToProject = false;
        }

        #region IDisposable Support
        private bool disposedValue = false;

        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
            }
            disposedValue = true;
        }
        #endregion

        private bool _isProductValid;
        public bool IsProductValid
        {
            get { return _isProductValid; }
            set
            {
                // The field is updated before publishing, so IsValid reads the new value.
                this._isProductValid = value;
                this.SendValidityAndSavabilityChangedEvent();
            }
        }

        /// <summary>
        /// Both start false, so nothing is published until validity or savability first becomes
        /// true. For example, setting IsProductValid to true with no generic product publishes
        /// ValidityChangedMessage(true) but no savability message.
        /// </summary>
        private bool _previousValidation;
        private bool _previousSavability;

        private static ProductWizardPanel wizardPanel;
        private void SendValidityAndSavabilityChangedEvent()
        {
            bool valid = this.IsValid();
            bool comleteSave = this.IsSavable();

            if (valid != _previousValidation)
            {
                ServiceLocator.Current.GetInstance<CYSADEX.Core.INotificationService>().Publish<ValidityChangedMessage>(new ValidityChangedMessage(valid));
                _previousValidation = valid;
            }
            
            if(comleteSave !=_previousSavability)
            {
                
                // The message carries this instance, so receivers know which wizard data changed.
                ServiceLocator.Current.GetInstance<CYSADEX.Core.INotificationService>().Publish<SavabilityChangedMessage>(new SavabilityChangedMessage(comleteSave, this));
                
                _previousSavability = comleteSave;
            }

          
            
        }

        private void SetDirty(string nameOfChangedProperty)
        {
            // The flag is set first, so PropertyChanged handlers already see IsDirty as true.
            this._isDirty = true;
            // Only the name "SelectedProduct" publishes an extra SavabilityChangedMessage, and it
            // is sent every time, without the comparison against _previousSavability.
            if (nameOfChangedProperty.Equals("SelectedProduct"))
            {
                ServiceLocator.Current.GetInstance<CYSADEX.Core.INotificationService>().Publish<SavabilityChangedMessage>(new SavabilityChangedMessage(this.IsSavable(), this));
            }
            if (this.PropertyChanged != null)
                PropertyChanged(this, new System.ComponentModel.PropertyChangedEventArgs(nameOfChangedProperty));
        }

        public override void CreateOrUpdateProductSubItems(CYSADEX.Core.Model.Projects.AbstractItem itm)
        {
            IProjectService mgr = ServiceLocator.Current.GetInstance<IProjectService>();
        }
    }
}
