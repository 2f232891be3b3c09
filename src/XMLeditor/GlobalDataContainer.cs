namespace XMLEditor
{
    /// <summary>
    /// a global data container
    /// </summary>
    static class GlobalDataContainer
    {
        /// <summary>
        /// Set to the hidden sequence value of the row last clicked in SelectNode.
        /// </summary>
        public static string Sequenze = "";
        /// <summary>
        /// True only between SelectNode's Load and FormClosed events.
        /// </summary>
        public static bool FormIsOpen = false;
    }
}
