/*
 * Repository for ZalogujPin rows that only forwards the context to the base repository for all
 * behaviour.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;

namespace ralrero.data.Repositories;

public class ZalogujPinRepository : BaseRepository<ZalogujPin>,
                                    IZalogujPinRepository
{
    public ZalogujPinRepository(ralreroContext ralreroContext) : base(ralreroContext) { }
}
