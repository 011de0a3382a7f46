/*
 * Implements IUser on the Users table through Entity Framework and opens a new Database1Entities2
 * context in every method. The checks count matching rows, and saveUser adds the user and commits
 * at once.
 */
using System;
using System.Linq;
using System.Web;

namespace MyProject.Models
{
    public class UserRepositry : IUser
    {
        public Boolean checkUserName(String uname,String passward)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            // True when at least one user has exactly this user name and this password.
            int c = databaseEntity.Users.Where(u => u.UserName.Equals(uname)&& u.Passward.Equals(passward)).Count();
            if (c > 0)
                return true;
            return false; 
        }

        public int getUserId(string uname)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            var getUserName = from g in databaseEntity.Users
                              where g.UserName.Equals(uname)
                              select new { Id = g.Id, UserName = g.UserName };
            // Returns 0 when no user has this name. If several users share it, the loop leaves the
            // id of the last row read.
            int id = 0;
            foreach (var x in getUserName)
            {
                id = x.Id; 
            }

            return id;
        }

        public Boolean checkUserName(String uname)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            // True if any user already has this user name, whatever the password.
            int c = databaseEntity.Users.Where(x => x.UserName.Equals(uname)).Count();
            if(c>0)
                return true;
            return false;
        }


        public void saveUser(User u)
        {
             Database1Entities2 databaseEntity = new Database1Entities2();
             databaseEntity.Users.Add(u);
            databaseEntity.SaveChanges();
        }

    }
}
