namespace Record
{
    using System;
    using System.Windows.Forms;

    static class Program
    {
        /// <summary>
        /// Punkt wejścia: okno nagrywania; parametry posiedzenia (ident, kod sesji, uid, ukod)
        /// odczytuje ono samo z wiersza poleceń.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new Record());
        }
    }
}
