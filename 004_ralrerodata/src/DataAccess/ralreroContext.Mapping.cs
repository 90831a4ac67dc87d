/*
 * Adds to the model the configuration that the conventions cannot infer: four keyless entities,
 * one column default on Ludzie, and the relationships whose foreign key columns have short names.
 * EF Core applies it while building the model, so it affects every query and save on these types.
 */
using ralrero.data.Models;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.DataAccess;

public partial class ralreroContext
{
    /// <summary>
    /// The mapping that conventions cannot find: tables without a primary key, navigations
    /// whose foreign key column is named after the column (Lid, Tid, Status) rather than after the
    /// navigation, and the database's empty title of a person added without one.
    /// </summary>
    partial void OnModelCreatingPartial(ModelBuilder modelBuilder)
    {
        // Keyless types can be queried but are never tracked, so SaveChanges will not insert,
        // update or delete rows of these four types.
        modelBuilder.Entity<Calendar>().HasNoKey();
        modelBuilder.Entity<EsesjatvTransmisje>().HasNoKey();
        modelBuilder.Entity<Kartyrozmowy>().HasNoKey();
        modelBuilder.Entity<MailingSzkoly1>().HasNoKey();
        // For a string the CLR default is null, so a Ludzie saved with Tytul null leaves the
        // column out of the INSERT, and the database fills in the empty string.
        modelBuilder.Entity<Ludzie>().Property(e => e.Tytul).HasDefaultValue(string.Empty);

        modelBuilder.Entity<LudzieWTypach>(entity =>
        {
            // A LudzieWTypach row joins one person, by Lid, to one group, by Tid, and appears in
            // the LudzieWTypaches collection of both.
            entity.HasOne(e => e.Person).WithMany(e => e.LudzieWTypaches).HasForeignKey(e => e.Lid);
            entity.HasOne(e => e.LudzieTypy).WithMany(e => e.LudzieWTypaches).HasForeignKey(e => e.Tid);
        });

        modelBuilder.Entity<ForumPosty>(entity =>
        {
            entity.HasOne(e => e.LidNavigation).WithMany(e => e.ForumPosties).HasForeignKey(e => e.Lid);
            // Status is a foreign key here, so a post's Status must match an existing key of the
            // entity behind StatusNavigation.
            entity.HasOne(e => e.StatusNavigation).WithMany(e => e.ForumPosties).HasForeignKey(e => e.Status);
            entity.HasOne(e => e.TidNavigation).WithMany(e => e.ForumPosties).HasForeignKey(e => e.Tid);
        });

        modelBuilder.Entity<ForumTematy>(entity =>
        {
            entity.HasOne(e => e.LidNavigation).WithMany(e => e.ForumTematies).HasForeignKey(e => e.Lid);
            entity.HasOne(e => e.StatusNavigation).WithMany(e => e.ForumTematies).HasForeignKey(e => e.Status);
        });

        modelBuilder.Entity<Infosamorzad>(entity =>
        {
            entity.HasOne(e => e.StatusNavigation).WithMany(e => e.Infosamorzads).HasForeignKey(e => e.Status);
            entity.HasOne(e => e.UidNavigation).WithMany(e => e.Infosamorzads).HasForeignKey(e => e.Uid);
        });

        modelBuilder.Entity<InfosamorzadWydarzenium>(entity =>
        {
            entity.HasOne(e => e.StatusNavigation).WithMany(e => e.InfosamorzadWydarzenia).HasForeignKey(e => e.Status);
            entity.HasOne(e => e.UidNavigation).WithMany(e => e.InfosamorzadWydarzenia).HasForeignKey(e => e.Uid);
        });

        // WithOne() without an argument leaves SesjeNagraniaLinki with no navigation back to
        // Sesje, so only the Sid value ties a link to its session.
        modelBuilder.Entity<Sesje>()
            .HasMany(e => e.SesjeNagraniaLinkis).WithOne().HasForeignKey(e => e.Sid);
    }
}
