/*
 * A sealed repository over AktywnyPunktUstawProcedure, exposed through IAktywnyPunktUstaw. It only
 * forwards the context to the base.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories
{
    public sealed class AktywnyPunktUstaw : BaseRepository<AktywnyPunktUstawProcedure>, IAktywnyPunktUstaw
    {
        public AktywnyPunktUstaw(ralreroContext ralreroContext) : base(ralreroContext) { }
    }
}
