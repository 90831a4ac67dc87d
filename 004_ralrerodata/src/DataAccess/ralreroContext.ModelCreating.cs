/*
 * Builds the Entity Framework Core model for the Uzytkownicy entity. It maps the entity to the
 * "uzytkownicy" table and sets column names, lengths and varchar/nvarchar choices, along with the
 * defaults SQL Server fills on insert. It also declares four named indexes and the entity's links
 * to related entities. After that it calls the OnModelCreatingPartial hook, so another part of
 * this partial class can add or override configuration.
 */
using ralrero.common;
using ralrero.data.Models;
using Microsoft.Data.SqlClient;
using Microsoft.Data.SqlClient.Server;
using Microsoft.EntityFrameworkCore;

#nullable disable

namespace ralrero.data.DataAccess
{
    public partial class ralreroContext : DbContext
    {
        /// <summary>
        /// EF Core runs this when it first builds the model for the context and caches the result
        /// by default, so changes here show up in new migrations rather than per query.
        /// </summary>
        protected override void OnModelCreating(ModelBuilder modelBuilder)
        {
            modelBuilder.Entity<Uzytkownicy>(entity =>
            {
                // Queries and migrations target this exact table name, not a name derived from the
                // class.
                entity.ToTable("uzytkownicy");

                // The second argument fixes the database name of the index. Editing the string
                // gives a migration that changes the index name in the database.
                entity.HasIndex(e => e.Lid, "_dta_index_uzytkownicy_11_1762105318__K19_1_2_3_4_5_6_7_8_9_10_11_12_13_14_15_16_17_18_20_21_22_23_24_25_26_27_28_29_30_31_32_");

                // Column order matters here. A seek can use this index for filters on Advocem, or
                // Advocem plus Kid, and so on, but not for Lid alone.
                entity.HasIndex(e => new { e.Advocem, e.Kid, e.Rid, e.Lid }, "_dta_index_uzytkownicy_11_1762105318__K28_K32_K6_K19");

                entity.HasIndex(e => new { e.Kid, e.Lid }, "_dta_index_uzytkownicy_8_1762105318__K32_K19");

                // Rid and Lid lead, so lookups by those two can also return rows already ordered
                // by Nazwisko and then Imie from this index.
                entity.HasIndex(e => new { e.Rid, e.Lid, e.Nazwisko, e.Imie }, "_dta_index_uzytkownicy_8_1762105318__K6_K19_K3_K2");

                entity.Property(e => e.Id).HasColumnName("id");

                entity.Property(e => e.Advocem).HasColumnName("advocem");

                // The database fills 1 when an insert leaves this column out. If the property is a
                // non-nullable bool, EF treats false as "unset", so an inserted false would become
                // 1.
                entity.Property(e => e.Aktywny)
                    .IsRequired()
                    .HasColumnName("aktywny")
                    .HasDefaultValueSql("((1))");

                // newid() yields a 36-character GUID string, which fits in 50, and lower() stores
                // it in lowercase.
                entity.Property(e => e.Autokod)
                    .HasMaxLength(50)
                    .HasColumnName("autokod")
                    .HasDefaultValueSql("(lower(newid()))");

                // IsUnicode(false) makes this varchar(9) instead of nvarchar(9).
                entity.Property(e => e.AutoryzacjaNumer)
                    .HasMaxLength(9)
                    .IsUnicode(false)
                    .HasColumnName("autoryzacja_numer");

                entity.Property(e => e.AutoryzacjaSms).HasColumnName("autoryzacja_sms");

                // A GUID has 36 characters. Removing the four dashes leaves 32 hex digits, and
                // left(...,20) keeps the first 20, which matches HasMaxLength(20).
                entity.Property(e => e.Comet)
                    .HasMaxLength(20)
                    .IsUnicode(false)
                    .HasColumnName("comet")
                    .HasDefaultValueSql("(lower(left(replace(newid(),'-',''),(20))))");

                // getdate() returns the database server's local time, not UTC, and the datetime
                // type stores it without an offset.
                entity.Property(e => e.CzasDodania)
                    .HasColumnType("datetime")
                    .HasColumnName("czas_dodania")
                    .HasDefaultValueSql("(getdate())");

                entity.Property(e => e.Dyskusja)
                    .IsRequired()
                    .HasColumnName("dyskusja")
                    .HasDefaultValueSql("((1))");

                entity.Property(e => e.Eksport).HasColumnName("eksport");

                entity.Property(e => e.Email)
                    .HasMaxLength(150)
                    .IsUnicode(false)
                    .HasColumnName("email");

                entity.Property(e => e.FiltrujPosiedzenia)
                    .IsRequired()
                    .HasColumnName("filtruj_posiedzenia")
                    .HasDefaultValueSql("((1))");

                entity.Property(e => e.Glosowanie)
                    .IsRequired()
                    .HasColumnName("glosowanie")
                    .HasDefaultValueSql("((1))");

                entity.Property(e => e.Haslo)
                    .HasMaxLength(50)
                    .HasColumnName("haslo");

                // Unlike Haslo above, this column is varchar, so values outside its code page
                // cannot be stored as typed.
                entity.Property(e => e.HasloNew)
                    .HasMaxLength(50)
                    .IsUnicode(false)
                    .HasColumnName("haslo_new");

                entity.Property(e => e.Imie)
                    .HasMaxLength(150)
                    .HasColumnName("imie");

                entity.Property(e => e.Import)
                    .IsRequired()
                    .HasColumnName("import")
                    .HasDefaultValueSql("((1))");

                entity.Property(e => e.ImportId).HasColumnName("import_id");

                entity.Property(e => e.Informator).HasColumnName("informator");

                entity.Property(e => e.Ip)
                    .HasMaxLength(50)
                    .HasColumnName("ip");

                entity.Property(e => e.Kid).HasColumnName("kid");

                // left(newid(),8) takes the 8 hex digits before the GUID's first dash, so the
                // default always fills the 8-character limit.
                entity.Property(e => e.Kod)
                    .HasMaxLength(8)
                    .HasColumnName("kod")
                    .HasDefaultValueSql("(lower(left(newid(),(8))))");

                entity.Property(e => e.Komisje).HasColumnName("komisje");

                entity.Property(e => e.Komunikator).HasColumnName("komunikator");

                entity.Property(e => e.LicencjaId).HasColumnName("licencja_id");

                entity.Property(e => e.Lid).HasColumnName("lid");

                entity.Property(e => e.Login)
                    .HasMaxLength(50)
                    .HasColumnName("login");

                entity.Property(e => e.Lpass)
                    .HasMaxLength(50)
                    .IsUnicode(false)
                    .HasColumnName("lpass");

                // Stamped with the insert time by the database, so a new row has a value here even
                // if the application never sets it.
                entity.Property(e => e.LpassReset)
                    .HasColumnType("datetime")
                    .HasColumnName("lpass_reset")
                    .HasDefaultValueSql("(getdate())");

                entity.Property(e => e.Nazwisko)
                    .HasMaxLength(150)
                    .HasColumnName("nazwisko");

                entity.Property(e => e.Npass)
                    .HasMaxLength(50)
                    .HasColumnName("npass");

                entity.Property(e => e.OdbieraniePlikow).HasColumnName("odbieranie_plikow");

                entity.Property(e => e.OpenviduDomyslny).HasColumnName("openvidu_domyslny");

                entity.Property(e => e.OstatnieLogowanie)
                    .HasColumnType("datetime")
                    .HasColumnName("ostatnie_logowanie")
                    .HasDefaultValueSql("(getdate())");

                // No default is set, unlike OstatnieLogowanie, so the column stays as given on
                // insert.
                entity.Property(e => e.LastActivity)
                    .HasColumnType("datetime")
                    .HasColumnName("last_activity");

                entity.Property(e => e.Pglos).HasColumnName("pglos");

                entity.Property(e => e.Pin)
                    .HasMaxLength(100)
                    .IsUnicode(false)
                    .HasColumnName("pin");

                // varchar(6); longer values fail at the database when saved.
                entity.Property(e => e.PinNowy)
                    .HasMaxLength(6)
                    .IsUnicode(false)
                    .HasColumnName("pin_nowy");

                entity.Property(e => e.PokazWszystkiePosiedzenia)
                    .IsRequired()
                    .HasColumnName("pokaz_wszystkie_posiedzenia")
                    .HasDefaultValueSql("((1))");

                entity.Property(e => e.Przewodniczacy).HasColumnName("przewodniczacy");

                entity.Property(e => e.Rid).HasColumnName("rid");

                // Built the same way as Kod: eight lowercase hex digits from a fresh GUID on each
                // insert.
                entity.Property(e => e.Salt)
                    .HasMaxLength(8)
                    .IsUnicode(false)
                    .HasColumnName("salt")
                    .HasDefaultValueSql("(lower(left(newid(),(8))))");

                entity.Property(e => e.Sesje).HasColumnName("sesje");

                entity.Property(e => e.Sid).HasColumnName("sid");

                entity.Property(e => e.Uprawnienia).HasColumnName("uprawnienia");

                entity.Property(e => e.Utemp).HasColumnName("utemp");

                entity.Property(e => e.Wizyty).HasColumnName("wizyty");

                entity.Property(e => e.WysylanieInterpelacji)
                    .IsRequired()
                    .HasColumnName("wysylanie_interpelacji")
                    .HasDefaultValueSql("((1))");

                entity.Property(e => e.WysylaniePlikow)
                    .IsRequired()
                    .HasColumnName("wysylanie_plikow")
                    .HasDefaultValueSql("((1))");

                entity.Property(e => e.Zarzadzanie).HasColumnName("zarzadzanie");

                entity.Property(e => e.ZarzadzanieGlosowaniem).HasColumnName("zarzadzanie_glosowaniem");

                entity.Property(e => e.ZarzadzanieInterpelacjami).HasColumnName("zarzadzanie_interpelacjami");

                entity.Property(e => e.ZarzadzanieKontaktami).HasColumnName("zarzadzanie_kontaktami");

                // These flags default to 0, the opposite of most flags above, which default to 1.
                entity.Property(e => e.AutolockEnable)
                    .IsRequired()
                    .HasColumnName("autolock_enable")
                    .HasDefaultValueSql("((0))");

                entity.Property(e => e.AutolockInterval)
                    .IsRequired()
                    .HasColumnName("autolock_interval")
                    .HasDefaultValueSql("((0))");

                entity.Property(e => e.EmailConfirmed)
                    .IsRequired()
                    .HasColumnName("email_confirmed")
                    .HasDefaultValueSql("((0))");

                // Defaults to 1, so a row inserted without this column starts with the flag set.
                entity.Property(e => e.RemindChangePassword)
                    .IsRequired()
                    .HasColumnName("remind_change_password")
                    .HasDefaultValueSql("((1))");

                entity.Property(e => e.LastRemindDate)
                    .HasColumnType("datetime")
                    .HasColumnName("last_remind_date");

                // Unlike the flags above, this one is not marked required, so the column can hold
                // NULL despite its default of 1.
                entity.Property(e => e.Qrcodelogin)
                    .HasColumnName("qrcodelogin")
                    .HasDefaultValueSql("((1))");

                entity.Property(e => e.Qrcode)
                    .HasMaxLength(20)
                    .IsUnicode(false)
                    .HasColumnName("qrcode");

                // No foreign key is named here, so EF finds the key on the dependent side by
                // convention.
                entity.HasMany(e => e.SessionPlaceholders).WithOne(e => e.User);

                entity.HasMany(e => e.Placeholders).WithOne(e => e.User);

                // Uzytkownicy is the dependent side of this one-to-one link: Lid holds the key of
                // the matching Person, and the index on Lid above serves this join.
                entity.HasOne(e => e.Person).WithOne(e => e.User).HasForeignKey<Uzytkownicy>(e => e.Lid);

                // Configured like the two collections above, with the foreign key found by
                // convention on the CustomCss side.
                entity.HasMany(e => e.CustomCss).WithOne(e => e.User);
            });

            // Runs after the entity setup, so configuration added in the hook can override
            // anything set above.
            OnModelCreatingPartial(modelBuilder);
        }

        /// <summary>
        /// If no other part of the class implements this method, the call above does nothing.
        /// </summary>
        partial void OnModelCreatingPartial(ModelBuilder modelBuilder);
    }
}
