/*
 * Base for product business objects that wrap a definition record and a reference to the owning
 * product. Id, Name and Description read straight through to the definition. A validation source
 * name is fixed at construction from Name, or from Id when Name is blank. Validation here reports
 * no problems, and disposal drops the definition and root references once.
 */
using System.Collections.Generic;
using CYSADEX.Data.Product.Models;

namespace CYSADEX.Business.Product.Objects
{
  public abstract class BusinessObjectBase<T> : BusinessBase, IBusinessObjectBase where T : DefinitionDataBase
  {
    #region Fields

    private T _Definition;
    private IProduct _Root;
    private string _ValidationSourceName;

    #endregion

    protected BusinessObjectBase(T definition, IProduct root)
    {
      _Definition = definition;
      _Root = root;
      UpdateValidationSourceName();
    }

    #region Properties

    internal T Definition
    {
      get { return _Definition; }
    }

    internal string ValidationSourceName
    {
      get { return _ValidationSourceName; }
    }

    internal virtual IProduct Root
    {
      get { return _Root; }
      set { _Root = value; }
    }

    #endregion

    #region Methods

    /// <summary>
    /// Must run after _Definition is set, since Name and Id read it; a null, empty or
    /// whitespace-only name falls back to the Guid text of Id.
    /// </summary>
    protected void UpdateValidationSourceName()
    {
      if (!string.IsNullOrWhiteSpace(this.Name))
        _ValidationSourceName = this.Name;
      else
        _ValidationSourceName = this.Id.ToString();
    }

    protected override ValidationResult ValidatePropertyInternal(string propertyName)
    {
      return new ValidationResult(ValidationResultType.None, string.Empty, this.ValidationSourceName, this);
    }

    public override IList<ValidationResult> ValidateAllProperties()
    {
      return new List<ValidationResult>();
    }

    #endregion

    #region IBusinessBase

    public System.Guid Id { get { return _Definition.Id; } }
    public string Name { get { return _Definition.Name; } }
    public string Description { get { return _Definition.Description; } }

    #endregion

    #region IDisposable

    private bool _disposed = false;

    protected override void Dispose(bool disposing)
    {
      if (_disposed)
        return;

      if (disposing)
      {
        _Definition = default(T);
        _Root = null;
      }
      _disposed = true;
      base.Dispose(disposing);
    }

    #endregion
  }
}
