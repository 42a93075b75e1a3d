namespace evrilix.cRM.COM
{
    /// <summary>
    /// How <see cref="cRMApplication"/> reaches the application: attach to the running instance, or start a new one.
    /// </summary>
    public enum EApplicationStartType
    {
        DoNotCreateNewInstance,
        CreateAlwaysNewInstance
    }
}
