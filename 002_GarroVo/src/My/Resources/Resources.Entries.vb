Namespace My.Resources

    ''' <summary>
    ''' The entries of Resources.resx that the code names and Resources.vb has no property for.
    ''' </summary>
    Partial Friend Module Resources

        ''' <summary>
        ''' Looks up the entry by its key in resourceCulture; when that culture is Nothing the
        ''' manager uses the current UI culture, and a missing culture-specific entry falls back to
        ''' the neutral resources.
        ''' </summary>
        Friend ReadOnly Property bullet_add() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bullet_add", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing when no entry of this key exists, since CType passes Nothing through
        ''' unchanged.
        ''' </summary>
        Friend ReadOnly Property document_reload() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_reload", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key string, not the property name, ties this getter to the .resx entry; renaming one
        ''' without the other breaks the lookup.
        ''' </summary>
        Friend ReadOnly Property EllipsesDownArrow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EllipsesDownArrow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' An entry stored under this key as anything but a Bitmap makes the CType throw
        ''' InvalidCastException.
        ''' </summary>
        Friend ReadOnly Property EllipsesUpArrow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EllipsesUpArrow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Key matching is case-sensitive unless the manager's IgnoreCase is set, so the lowercase
        ''' key must match the entry exactly.
        ''' </summary>
        Friend ReadOnly Property eye() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("eye", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Keyed File with a capital F; the getter keeps no field, so each read calls the manager
        ''' again.
        ''' </summary>
        Friend ReadOnly Property File() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("File", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' GetString returns Nothing for a missing key and throws InvalidOperationException if the
        ''' entry under gip is not a string.
        ''' </summary>
        Friend ReadOnly Property gip() As String
            Get
                Return ResourceManager.GetString("gip", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Read-only, so callers get the image but can't replace the entry through this property.
        ''' </summary>
        Friend ReadOnly Property GiphyLogoSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GiphyLogoSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' String lookup under the key giv, with the same culture fallback as the image entries.
        ''' </summary>
        Friend ReadOnly Property giv() As String
            Get
                Return ResourceManager.GetString("giv", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' A string missing from the chosen culture's resources falls back to the neutral resource
        ''' before Nothing is returned.
        ''' </summary>
        Friend ReadOnly Property gix() As String
            Get
                Return ResourceManager.GetString("gix", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored text as it is; no formatting or trimming happens in this getter.
        ''' </summary>
        Friend ReadOnly Property gjc() As String
            Get
                Return ResourceManager.GetString("gjc", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' String entry; callers have to handle Nothing when the key gkd is absent.
        ''' </summary>
        Friend ReadOnly Property gkd() As String
            Get
                Return ResourceManager.GetString("gkd", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The text comes straight from GetString, so no cast is needed here, unlike the image
        ''' getters.
        ''' </summary>
        Friend ReadOnly Property gkn() As String
            Get
                Return ResourceManager.GetString("gkn", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Keyed Help with a capital H, matched case-sensitively against the resx names.
        ''' </summary>
        Friend ReadOnly Property Help() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The object from GetObject is cast to Bitmap; Nothing passes the cast when hwg is
        ''' missing.
        ''' </summary>
        Friend ReadOnly Property hwg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hwg", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing comes back when the key is missing, so a caller that draws the image must check
        ''' first.
        ''' </summary>
        Friend ReadOnly Property hwh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hwh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A value other than an image under this key would fail the Bitmap cast with
        ''' InvalidCastException.
        ''' </summary>
        Friend ReadOnly Property hwi() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hwi", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' No caching field here; every read repeats the manager lookup for hxe.
        ''' </summary>
        Friend ReadOnly Property hxe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hxe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Raw bytes cast from Object to Byte(); an entry of any other type throws
        ''' InvalidCastException, and a missing key gives Nothing.
        ''' </summary>
        Friend ReadOnly Property hyx() As Byte()
            Get
                Return CType(ResourceManager.GetObject("hyx", resourceCulture), Byte())
            End Get
        End Property

        ''' <summary>
        ''' Bitmap lookup under whatever culture resourceCulture holds at the time of the read.
        ''' </summary>
        Friend ReadOnly Property hyy() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hyy", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A missing key gives Nothing rather than an exception, so the failure shows up later
        ''' where the image is used.
        ''' </summary>
        Friend ReadOnly Property hyz() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hyz", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The getter adds nothing to the manager's result beyond the Bitmap cast.
        ''' </summary>
        Friend ReadOnly Property hza() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hza", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Key and property name are the same text; keep them equal when renaming either.
        ''' </summary>
        Friend ReadOnly Property hzb() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hzb", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing if no such entry exists in any culture the manager searches.
        ''' </summary>
        Friend ReadOnly Property hzc() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hzc", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Byte array entry; a missing key gives Nothing, not an empty array.
        ''' </summary>
        Friend ReadOnly Property hzf() As Byte()
            Get
                Return CType(ResourceManager.GetObject("hzf", resourceCulture), Byte())
            End Get
        End Property

        ''' <summary>
        ''' Byte array cast the same way; callers should check for Nothing before reading its
        ''' length.
        ''' </summary>
        Friend ReadOnly Property hzg() As Byte()
            Get
                Return CType(ResourceManager.GetObject("hzg", resourceCulture), Byte())
            End Get
        End Property

        ''' <summary>
        ''' Another Byte() entry; the cast fails if the stored value is a string or an image.
        ''' </summary>
        Friend ReadOnly Property hzh() As Byte()
            Get
                Return CType(ResourceManager.GetObject("hzh", resourceCulture), Byte())
            End Get
        End Property

        ''' <summary>
        ''' Byte() entry read with the current resourceCulture, like every other getter in this
        ''' module.
        ''' </summary>
        Friend ReadOnly Property hzi() As Byte()
            Get
                Return CType(ResourceManager.GetObject("hzi", resourceCulture), Byte())
            End Get
        End Property

        ''' <summary>
        ''' Text entry; GetString throws InvalidOperationException if the value under hzm is not a
        ''' string.
        ''' </summary>
        Friend ReadOnly Property hzm() As String
            Get
                Return ResourceManager.GetString("hzm", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The cast fails loudly on a wrong stored type but quietly returns Nothing on a missing
        ''' key.
        ''' </summary>
        Friend ReadOnly Property hzs() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hzs", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image looked up by the exact key hzv, case included.
        ''' </summary>
        Friend ReadOnly Property hzv() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hzv", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' GetObject and then CType to Bitmap; no other work is done on the result.
        ''' </summary>
        Friend ReadOnly Property hzw() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hzw", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when the resx holds no hzw-style entry under hzx.
        ''' </summary>
        Friend ReadOnly Property hzx() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hzx", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' No setter, so the entry can't be replaced through this module.
        ''' </summary>
        Friend ReadOnly Property ibm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ibm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Each read goes back to the ResourceManager, as nothing is stored in this module.
        ''' </summary>
        Friend ReadOnly Property ieq() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ieq", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Culture fallback for this lookup ends at the neutral resources, then Nothing.
        ''' </summary>
        Friend ReadOnly Property ife() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ife", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Cast to Bitmap; Nothing for a missing key, an exception for a wrong type.
        ''' </summary>
        Friend ReadOnly Property ifh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ifh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The only Icon getter here: an entry saved as a Bitmap under this key throws
        ''' InvalidCastException on the Icon cast.
        ''' </summary>
        Friend ReadOnly Property ifj() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ifj", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        ''' <summary>
        ''' String entry read by GetString; Nothing when the key ifl is absent.
        ''' </summary>
        Friend ReadOnly Property ifl() As String
            Get
                Return ResourceManager.GetString("ifl", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' String lookup under key ifx, culture taken from resourceCulture.
        ''' </summary>
        Friend ReadOnly Property ifx() As String
            Get
                Return ResourceManager.GetString("ifx", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Bitmap entry fetched afresh on each call of the getter.
        ''' </summary>
        Friend ReadOnly Property ify() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ify", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong stored type under iga throws when the object is cast.
        ''' </summary>
        Friend ReadOnly Property iga() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iga", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A missing igd entry makes this property return Nothing.
        ''' </summary>
        Friend ReadOnly Property igd() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igd", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Bitmap cast of the manager's object for key igk.
        ''' </summary>
        Friend ReadOnly Property igk() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igk", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing passes the cast unchanged when igl is absent.
        ''' </summary>
        Friend ReadOnly Property igl() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igl", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key text must match the resx name exactly, case included.
        ''' </summary>
        Friend ReadOnly Property igm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image entry looked up under resourceCulture, with neutral fallback.
        ''' </summary>
        Friend ReadOnly Property ign() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ign", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Same lookup as its neighbours; only the key differs.
        ''' </summary>
        Friend ReadOnly Property igo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong type stored under igp throws InvalidCastException on read.
        ''' </summary>
        Friend ReadOnly Property igp() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igp", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' No state is kept between reads of this property.
        ''' </summary>
        Friend ReadOnly Property igq() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igq", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing if igs is missing from every searched culture.
        ''' </summary>
        Friend ReadOnly Property igs() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igs", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The manager's object is cast to Bitmap before it is returned.
        ''' </summary>
        Friend ReadOnly Property igu() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igu", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key igv must stay equal to the resx entry name.
        ''' </summary>
        Friend ReadOnly Property igv() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igv", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing on a missing key; callers check before use.
        ''' </summary>
        Friend ReadOnly Property igx() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("igx", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A fresh manager call is made on every read.
        ''' </summary>
        Friend ReadOnly Property iho() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iho", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A stored icon under this key would fail the Bitmap cast.
        ''' </summary>
        Friend ReadOnly Property ihp() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ihp", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key ihq is matched case-sensitively by default.
        ''' </summary>
        Friend ReadOnly Property ihq() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ihq", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup under the active resource culture.
        ''' </summary>
        Friend ReadOnly Property ihr() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ihr", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when the ihs entry is absent.
        ''' </summary>
        Friend ReadOnly Property ihs() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ihs", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Read-only getter with no field of its own.
        ''' </summary>
        Friend ReadOnly Property iht() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iht", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Same GetObject-then-cast pattern as the other images.
        ''' </summary>
        Friend ReadOnly Property ihu() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ihu", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong stored type throws on the Bitmap cast.
        ''' </summary>
        Friend ReadOnly Property ihv() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ihv", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The lookup repeats on each read of ihw.
        ''' </summary>
        Friend ReadOnly Property ihw() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ihw", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key ihx must match the resx entry exactly.
        ''' </summary>
        Friend ReadOnly Property ihx() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ihx", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing if ihy is not in the resources.
        ''' </summary>
        Friend ReadOnly Property ihy() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ihy", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Bitmap lookup; a missing ikf yields Nothing.
        ''' </summary>
        Friend ReadOnly Property ikf() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ikf", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The cast throws if ikg holds anything but a Bitmap.
        ''' </summary>
        Friend ReadOnly Property ikg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ikg", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Key ikh, culture from resourceCulture.
        ''' </summary>
        Friend ReadOnly Property ikh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ikh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' No caching; each read asks the manager again.
        ''' </summary>
        Friend ReadOnly Property ikj() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ikj", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing is returned when iko is absent.
        ''' </summary>
        Friend ReadOnly Property iko() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iko", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong type under ikq fails the cast.
        ''' </summary>
        Friend ReadOnly Property ikq() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ikq", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key ikv must stay in step with the resx name.
        ''' </summary>
        Friend ReadOnly Property ikv() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ikv", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' GetString result; Nothing when absent, InvalidOperationException when iky is not text.
        ''' </summary>
        Friend ReadOnly Property iky() As String
            Get
                Return ResourceManager.GetString("iky", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Bitmap entry; Nothing on a missing key.
        ''' </summary>
        Friend ReadOnly Property ikz() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ikz", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The cast to Bitmap fails for any other stored type.
        ''' </summary>
        Friend ReadOnly Property ila() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ila", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup with the usual culture fallback.
        ''' </summary>
        Friend ReadOnly Property ilb() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilb", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' String entry; callers handle Nothing if ilc is missing.
        ''' </summary>
        Friend ReadOnly Property ilc() As String
            Get
                Return ResourceManager.GetString("ilc", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' GetString throws if the value under ild is not a string.
        ''' </summary>
        Friend ReadOnly Property ild() As String
            Get
                Return ResourceManager.GetString("ild", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Bitmap cast of the object stored under ilf.
        ''' </summary>
        Friend ReadOnly Property ilf() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilf", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when ilg is absent from the resources.
        ''' </summary>
        Friend ReadOnly Property ilg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilg", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key ilh is matched exactly, case included.
        ''' </summary>
        Friend ReadOnly Property ilh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A fresh lookup happens on each read.
        ''' </summary>
        Friend ReadOnly Property ili() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ili", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong stored type throws InvalidCastException.
        ''' </summary>
        Friend ReadOnly Property ilj() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilj", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Bitmap entry read under resourceCulture.
        ''' </summary>
        Friend ReadOnly Property ilk() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilk", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing passes the cast when ill is missing.
        ''' </summary>
        Friend ReadOnly Property ill() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ill", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key and property name must stay the same text.
        ''' </summary>
        Friend ReadOnly Property ilm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup; no state kept in this module.
        ''' </summary>
        Friend ReadOnly Property iln() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iln", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The cast fails if ilo is not stored as a Bitmap.
        ''' </summary>
        Friend ReadOnly Property ilo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing for a missing ilp.
        ''' </summary>
        Friend ReadOnly Property ilp() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilp", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Culture fallback ends at the neutral resources.
        ''' </summary>
        Friend ReadOnly Property ilq() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilq", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Bitmap entry fetched on each call.
        ''' </summary>
        Friend ReadOnly Property ilr() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilr", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong type under ils throws on the cast.
        ''' </summary>
        Friend ReadOnly Property ils() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ils", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when ilu is absent.
        ''' </summary>
        Friend ReadOnly Property ilu() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilu", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key ilv is matched case-sensitively.
        ''' </summary>
        Friend ReadOnly Property ilv() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilv", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Same lookup pattern as its neighbours.
        ''' </summary>
        Friend ReadOnly Property ilw() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilw", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A missing ilx returns Nothing.
        ''' </summary>
        Friend ReadOnly Property ilx() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ilx", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The cast to Bitmap throws on any other type.
        ''' </summary>
        Friend ReadOnly Property ily() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ily", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup under resourceCulture.
        ''' </summary>
        Friend ReadOnly Property imb() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imb", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when imc is missing.
        ''' </summary>
        Friend ReadOnly Property imc() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imc", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Each read calls the manager afresh.
        ''' </summary>
        Friend ReadOnly Property imd() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imd", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key ime must match the resx name exactly.
        ''' </summary>
        Friend ReadOnly Property ime() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ime", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong stored type fails the Bitmap cast.
        ''' </summary>
        Friend ReadOnly Property imf() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imf", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing if img is absent.
        ''' </summary>
        Friend ReadOnly Property img() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("img", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Bitmap entry; read-only, with no setter.
        ''' </summary>
        Friend ReadOnly Property imh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The lookup falls back to neutral resources.
        ''' </summary>
        Friend ReadOnly Property imj() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imj", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A missing imk yields Nothing.
        ''' </summary>
        Friend ReadOnly Property imk() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imk", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The cast throws for a non-Bitmap value.
        ''' </summary>
        Friend ReadOnly Property iml() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iml", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key imm is matched case-sensitively.
        ''' </summary>
        Friend ReadOnly Property imm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Each read repeats the lookup.
        ''' </summary>
        Friend ReadOnly Property imo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing is returned when imp is absent.
        ''' </summary>
        Friend ReadOnly Property imp() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imp", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong type under imq throws on the cast.
        ''' </summary>
        Friend ReadOnly Property imq() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imq", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup under the active culture.
        ''' </summary>
        Friend ReadOnly Property imr() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imr", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A missing ims gives Nothing.
        ''' </summary>
        Friend ReadOnly Property ims() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ims", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key imt must stay equal to the entry name.
        ''' </summary>
        Friend ReadOnly Property imt() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imt", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The Bitmap cast fails on any other type.
        ''' </summary>
        Friend ReadOnly Property imu() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imu", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when imy is missing.
        ''' </summary>
        Friend ReadOnly Property imy() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imy", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Fresh manager call on each read.
        ''' </summary>
        Friend ReadOnly Property imz() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("imz", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key ina is matched exactly.
        ''' </summary>
        Friend ReadOnly Property ina() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ina", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong stored type throws.
        ''' </summary>
        Friend ReadOnly Property inb() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inb", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing if inc is absent.
        ''' </summary>
        Friend ReadOnly Property inc() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inc", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup with culture fallback.
        ''' </summary>
        Friend ReadOnly Property ine() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ine", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The Bitmap cast fails for other types.
        ''' </summary>
        Friend ReadOnly Property inf() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inf", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when ing is missing.
        ''' </summary>
        Friend ReadOnly Property ing() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ing", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Each read calls the manager again.
        ''' </summary>
        Friend ReadOnly Property inh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key ini is matched case-sensitively.
        ''' </summary>
        Friend ReadOnly Property ini() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ini", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A missing inj yields Nothing.
        ''' </summary>
        Friend ReadOnly Property inj() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inj", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong type under inm throws.
        ''' </summary>
        Friend ReadOnly Property inm() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inm", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup under resourceCulture.
        ''' </summary>
        Friend ReadOnly Property inn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when ino is absent.
        ''' </summary>
        Friend ReadOnly Property ino() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ino", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key inr must match exactly.
        ''' </summary>
        Friend ReadOnly Property inr() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inr", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The cast fails for non-Bitmap values.
        ''' </summary>
        Friend ReadOnly Property ins() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ins", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing for a missing inu.
        ''' </summary>
        Friend ReadOnly Property inu() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inu", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Fresh lookup on each read.
        ''' </summary>
        Friend ReadOnly Property inv() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inv", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong stored type throws.
        ''' </summary>
        Friend ReadOnly Property inw() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inw", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when inx is missing.
        ''' </summary>
        Friend ReadOnly Property inx() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inx", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key iny is matched exactly.
        ''' </summary>
        Friend ReadOnly Property iny() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iny", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup with neutral fallback.
        ''' </summary>
        Friend ReadOnly Property inz() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("inz", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A missing ioa yields Nothing.
        ''' </summary>
        Friend ReadOnly Property ioa() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ioa", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The Bitmap cast fails on other types.
        ''' </summary>
        Friend ReadOnly Property ioc() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ioc", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Each read repeats the lookup.
        ''' </summary>
        Friend ReadOnly Property iod() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iod", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when ioe is absent.
        ''' </summary>
        Friend ReadOnly Property ioe() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ioe", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key iof must match the resx name.
        ''' </summary>
        Friend ReadOnly Property iof() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iof", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong type under ioi throws.
        ''' </summary>
        Friend ReadOnly Property ioi() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ioi", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing for a missing ioj.
        ''' </summary>
        Friend ReadOnly Property ioj() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ioj", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup under resourceCulture.
        ''' </summary>
        Friend ReadOnly Property iom() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iom", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The cast fails for non-Bitmap values.
        ''' </summary>
        Friend ReadOnly Property ion() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ion", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when ioo is missing.
        ''' </summary>
        Friend ReadOnly Property ioo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ioo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Fresh manager call per read.
        ''' </summary>
        Friend ReadOnly Property iop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iop", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key ioq is matched case-sensitively.
        ''' </summary>
        Friend ReadOnly Property ioq() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ioq", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong stored type throws.
        ''' </summary>
        Friend ReadOnly Property ior() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ior", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when ios is absent.
        ''' </summary>
        Friend ReadOnly Property ios() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ios", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup with culture fallback.
        ''' </summary>
        Friend ReadOnly Property iot() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iot", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The Bitmap cast fails on other types.
        ''' </summary>
        Friend ReadOnly Property iou() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iou", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing for a missing iov.
        ''' </summary>
        Friend ReadOnly Property iov() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iov", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Each read calls the manager again.
        ''' </summary>
        Friend ReadOnly Property iow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key iox must match exactly.
        ''' </summary>
        Friend ReadOnly Property iox() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iox", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A wrong type under ioy throws.
        ''' </summary>
        Friend ReadOnly Property ioy() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ioy", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when ipb is absent.
        ''' </summary>
        Friend ReadOnly Property ipb() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ipb", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup under resourceCulture.
        ''' </summary>
        Friend ReadOnly Property ipc() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ipc", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The cast fails for non-Bitmap values.
        ''' </summary>
        Friend ReadOnly Property ipi() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ipi", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Returns Nothing for a missing ipj.
        ''' </summary>
        Friend ReadOnly Property ipj() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ipj", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Keyed Logo with a capital L; the case must match the entry.
        ''' </summary>
        Friend ReadOnly Property Logo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Logo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Keyed in lowercase; Nothing if the entry is absent.
        ''' </summary>
        Friend ReadOnly Property melrolia() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("melrolia", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Mixed-case key; a change of case in the resx breaks the lookup.
        ''' </summary>
        Friend ReadOnly Property PexelsLogoSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PexelsLogoSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Same mixed-case rule; the cast throws for a non-Bitmap value.
        ''' </summary>
        Friend ReadOnly Property PixabayLogoSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PixabayLogoSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key holds an underscore, which must match the resx name as is.
        ''' </summary>
        Friend ReadOnly Property Preloader_Small() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Preloader_Small", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Image lookup; Nothing when the entry is missing.
        ''' </summary>
        Friend ReadOnly Property PreviewPlaceHolder() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PreviewPlaceHolder", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' The key keeps its underscores exactly as in the resx.
        ''' </summary>
        Friend ReadOnly Property text_easy_script() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("text_easy_script", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' A mixed-case key, matched exactly; a wrong stored type throws.
        ''' </summary>
        Friend ReadOnly Property UnsplashLogoLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UnsplashLogoLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Nothing when the entry is absent; fresh lookup on each read.
        ''' </summary>
        Friend ReadOnly Property UnsplashLogoSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("UnsplashLogoSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        ''' <summary>
        ''' Keyed XBox with two capitals; the case must match the resx entry.
        ''' </summary>
        Friend ReadOnly Property XBox() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("XBox", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
