/*
 * Repository for GlosowaniaTryby that adds no members of its own, so all of its data access comes
 * from BaseRepository over the given context.
 */
using ralrero.data.DataAccess;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using Microsoft.EntityFrameworkCore;
using System.Diagnostics.CodeAnalysis;

namespace ralrero.data.Repositories;

public sealed class GlosowaniaTrybiesRepository : BaseRepository<GlosowaniaTryby>, IGlosowaniaTrybiesRepository
{
    public GlosowaniaTrybiesRepository(ralreroContext ralreroContext) : base(ralreroContext)
    {
    }
}
