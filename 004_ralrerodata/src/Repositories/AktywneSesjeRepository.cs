/*
 * An internal repository for AktywneSesje, so it is visible only inside this assembly. It forwards
 * its context to the base repository and declares no members.
 */
using ralrero.data.DataAccess;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.EntityFrameworkCore.Infrastructure;

namespace ralrero.data.Repositories
{
    internal class AktywneSesjeRepository : BaseRepository<AktywneSesje>, IAktywneSesjeRepository
    {
        public AktywneSesjeRepository(ralreroContext ralreroContext) : base(ralreroContext) { }

    }
}
