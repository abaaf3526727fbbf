using System.Collections.Generic;
using System.Web.Profile;
using velleno.Model;

// In the namespace velleno: from Web.config's profile section (inherits="velleno.ProfileCommon") the page compiler
// generates its own global ProfileCommon deriving from this class, which two global ProfileCommon types would clash with.
namespace velleno;

/// <summary>
/// Strongly typed access to the per-user profile properties; each getter casts the stored value, so
/// the property type must match the profile configuration.
/// </summary>
public class ProfileCommon : ProfileBase
{
    public virtual InfoListSetting InfoListSetting
    {
        get
        {
            // The cast throws if the stored value is of another type.
            return ((InfoListSetting)(this.GetPropertyValue("InfoListSetting")));
        }
        set
        {
            this.SetPropertyValue("InfoListSetting", value);
        }
    }

    public virtual DirOrders DirOrders
    {
        get
        {
            return ((DirOrders)(this.GetPropertyValue("DirOrders")));
        }
        set
        {
            this.SetPropertyValue("DirOrders", value);
        }
    }


    public virtual string Theme
    {
        get
        {
            return ((string)(this.GetPropertyValue("Theme")));
        }
        set
        {
            this.SetPropertyValue("Theme", value);
        }
    }


    public virtual getData_setting DataReadingSetting
    {
        get
        {
            return ((getData_setting)(this.GetPropertyValue("DataReadingSetting")));
        }
        set
        {
            this.SetPropertyValue("DataReadingSetting", value);
        }
    }

    /// <summary>
    /// The dictionary is keyed by ObjIndex, so its equality decides which favourites count as
    /// duplicates.
    /// </summary>
    public virtual Dictionary<ObjIndex, string> Favorites
    {
        get
        {
            return ((Dictionary<ObjIndex, string>)(this.GetPropertyValue("Favorites")));
        }
        set
        {
            this.SetPropertyValue("Favorites", value);
        }
    }

    public virtual PopHelper PopHelper
    {
        get
        {
            return ((PopHelper)(this.GetPropertyValue("PopHelper")));
        }
        set
        {
            this.SetPropertyValue("PopHelper", value);
        }
    }


    public virtual velleno.CommProfile CommProfile
    {
        get
        {
            return ((velleno.CommProfile)(this.GetPropertyValue("CommProfile")));
        }
        set
        {
            this.SetPropertyValue("CommProfile", value);
        }
    }



    public virtual FileOrders FileOrders
    {
        get
        {
            return ((FileOrders)(this.GetPropertyValue("FileOrders")));
        }
        set
        {
            this.SetPropertyValue("FileOrders", value);
        }
    }

    public virtual velleno.SearchProfile SearchProfile
    {
        get
        {
            return ((velleno.SearchProfile)(this.GetPropertyValue("SearchProfile")));
        }
        set
        {
            this.SetPropertyValue("SearchProfile", value);
        }
    }

    public virtual TempletOrders TempletOrders
    {
        get
        {
            return ((TempletOrders)(this.GetPropertyValue("TempletOrders")));
        }
        set
        {
            this.SetPropertyValue("TempletOrders", value);
        }
    }
    public virtual List<Shortcut> MyShortcuts
    {
        get
        {
            return ((List<Shortcut>)(this.GetPropertyValue("MyShortcuts")));
        }
        set
        {
            this.SetPropertyValue("MyShortcuts", value);
        }
    }
    public virtual Cart ShoppingCart
    {
        get
        {
            return ((Cart)(this.GetPropertyValue("ShoppingCart")));
        }
        set
        {
            this.SetPropertyValue("ShoppingCart", value);
        }
    }
    /// <summary>
    /// Creates the profile for another user name; the cast only succeeds when ProfileCommon is the
    /// configured profile class.
    /// </summary>
    /// <summary>
    /// Saves the profile. The pages change the objects they read (the cart, the favourites) in place and then call Save,
    /// which ASP.NET's profile counts as a change of every class-typed value that was read; Mono's saves only after a
    /// property was set, so each such value is set again first.
    /// </summary>
    public override void Save()
    {
        foreach (System.Configuration.SettingsProperty p in Properties)
            if (!p.PropertyType.IsPrimitive && p.PropertyType != typeof(string) && (!IsAnonymous || (bool)(p.Attributes["AllowAnonymous"] ?? true)))
                SetPropertyValue(p.Name, GetPropertyValue(p.Name));
        base.Save();
    }

    public virtual ProfileCommon GetProfile(string username)
    {
        return ((ProfileCommon)(ProfileBase.Create(username)));
    }
}
