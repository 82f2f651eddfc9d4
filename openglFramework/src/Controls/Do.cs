namespace openglFramework.Controls
{
    /// <summary>
    /// One interpreter step, held by an Element.
    /// </summary>
    internal delegate void Do();
}
