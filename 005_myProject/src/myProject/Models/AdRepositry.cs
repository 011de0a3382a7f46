/*
 * Implements IAd with Entity Framework: it queries, inserts, updates and deletes ads, checks admin
 * logins and stores admins. Each method creates its own Database1Entities2 context and uses it
 * only for that call, so the methods share no state. Controllers never build this class
 * themselves; they get it through the container binding for IAd.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;

namespace MyProject.Models
{
    public class AdRepositry : IAd
    {

        public List<Ad> getAllAds()
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
           return databaseEntity.Ads.ToList();
          
        }

        public List<Ad> getAdsOfAUser(int id)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
           return (from a in databaseEntity.Ads
                   where a.Uid == id
                                               select a).ToList();
        }


        public void saveAd(Ad a)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            databaseEntity.Ads.Add(a);
            databaseEntity.SaveChanges();
        }

        /// <summary>
        /// Reads every ad id in ascending order, keeps the last one and adds one. For ids 3, 7 and
        /// 9 it returns 10, and with no ads it returns 1.
        /// </summary>
        public int getCurrentAdId()
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            var getAd = from x in databaseEntity.Ads
                        orderby x.Id
                        select x.Id;
            int id = 0;
            foreach (int x in getAd)
            {
                id = x;
            }
            id++;
            return id;
        }

        public Ad selectAd(int id)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            // Find looks the ad up by primary key and gives null when no row has that key.
            return databaseEntity.Ads.Find(id);
        }

        public void updatAd(Ad a)
        {
            Database1Entities2 entity = new Database1Entities2();
            // The ad arrives detached from any context. Marking its entry Modified attaches it to
            // this new context, so SaveChanges writes it back as an update of all its columns.
            entity.Entry(a).State = System.Data.EntityState.Modified;
            entity.SaveChanges();
        }

        public List<Ad> searchOnCategory(String ca)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            // Returns only ads whose Category equals ca; an empty list means none matched.
            return (from a in databaseEntity.Ads
                         where a.Category.Equals(ca)
                                 select a).ToList();

        }



        public String[] getAllTitle()
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            var getById = databaseEntity.Ads;
            // Projects each ad into a title object so that only the Title column is read. The
            // titles are then copied into an array sized to the result count, in the order the
            // query returns them.
            var get = getById.Select(a => new title
            {
                Title = a.Title
            }).ToList();
            String[] titles = new String[get.Count];
            int index = 0;
            foreach (title t in get)
            {
                titles[index] = t.Title;
                index++;
            }

            return titles;
        }

        public Ad getAd(int id)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            Ad ad = databaseEntity.Ads.Find(id);
            return ad;
        }

        public void removeAd(int id)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            // Find loads the ad into this same context first, because Remove works on an entity
            // the context is tracking.
            Ad ad = databaseEntity.Ads.Find(id);
            databaseEntity.Ads.Remove(ad);
            databaseEntity.SaveChanges();
        }

        public List<Ad> searchByTitle(String ca)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            return (from a in databaseEntity.Ads
                    where a.Title.Equals(ca)
                    select a).ToList();
        }


        public Boolean checkUser(String name, String pass)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
          var check =    from x in databaseEntity.Admins
                    where x.Name.Equals(name) && x.password.Equals(pass)
                    select x;
          // Any admin row that matches both name and password counts as a successful login.
          if (check.Count() != 0)
          {
              return true;
          }
          else
              return false;
        }

        public void saveAdmin(Admin a)
        {
            Database1Entities2 databaseEntity = new Database1Entities2();
            databaseEntity.Admins.Add(a);
            databaseEntity.SaveChanges();
        }

    }
}
