namespace XMLEditor
{
    using System;
    using System.Windows.Forms;

    static class GridEditorProgram
    {
        /// <summary>
        /// The entry point of the grid editor.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.Run(new XMLEditor());
        }
    }
}
