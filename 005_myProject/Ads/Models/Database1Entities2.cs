using System.Data.Entity;
using WebHosting;

namespace MyProject.Models
{
    /// <summary>
    /// The ads database (connection string "Database1Entities2", SQLite); its tables come from ads.sql.
    /// </summary>
    public class Database1Entities2 : DbContext
    {
        static Database1Entities2()
        {
            Database.SetInitializer(new SqlScriptInitializer<Database1Entities2>("ads.sql"));
        }

        public Database1Entities2() : base("name=Database1Entities2") { }

        public DbSet<Ad> Ads { get; set; }
        public DbSet<Admin> Admins { get; set; }
        public DbSet<User> Users { get; set; }
    }
}
