/*
 * States whether points are numbered and gives the AgendaPointNumbering format for each of the
 * first three levels.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class SessionPointNumberingDTO
    {
        public bool IsNumbering { get; set; }
        public AgendaPointNumbering FirstLevel { get; set; }
        public AgendaPointNumbering SecondLevel { get; set; }
        public AgendaPointNumbering ThirdLevel { get; set; }
    }
}
