Namespace My.Resources
''' <summary>
''' Typed, read-only access to the entries embedded under the base name "GarroVo.Resources". Every
''' property looks its entry up by the string key it passes, not by its own name, so renaming a
''' property leaves the lookup unchanged while renaming the key breaks it.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
 Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
Friend Module Resources

    ''' <summary>
    ''' Stays Nothing until ResourceManager is first read, so nothing is loaded from the assembly
    ''' unless a resource is actually requested.
    ''' </summary>
    Private resourceMan As Global.System.Resources.ResourceManager

    ''' <summary>
    ''' Nothing here means each lookup falls back to the calling thread's CurrentUICulture.
    ''' </summary>
    Private resourceCulture As Global.System.Globalization.CultureInfo

    '<summary>
    '  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            ' The manager is built on first use and then reused for every later lookup.
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                ' The base name must match the embedded resources exactly. If it does not, the
                ' first lookup throws MissingManifestResourceException rather than returning
                ' Nothing.
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GarroVo.Resources", GetType(Resources).Assembly)
                ' The manager is built in a local and assigned once, so other code never sees a
                ' half-built instance through this field.
                resourceMan = temp
            End If
            ' All properties share this single instance, so its loaded resource sets serve every
            ' lookup.
            Return resourceMan
        End Get
    End Property

    '<summary>
    '  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
    '  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Property Culture() As Global.System.Globalization.CultureInfo
        Get
            ' Returns whatever was last assigned, which is Nothing until a caller sets it.
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            ' This applies to every property in this module from the next lookup on. Assigning
            ' Nothing restores the thread's CurrentUICulture.
            resourceCulture = value
        End Set
    End Property

    ''' <summary>
    ''' Every byte-array property below follows this pattern.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes1() As Byte()
        Get
            ' GetObject returns Nothing when no entry has this key for the culture or its
            ' fallbacks, and a missing key does not raise an error.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes1", resourceCulture)
            ' A Nothing result passes through the cast unchanged, so callers must check for it. An
            ' entry stored under this key with a type other than Byte() throws
            ' InvalidCastException here.
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Every Bitmap property below follows this pattern.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap2() As System.Drawing.Bitmap
        Get
            ' The lookup uses the shared Culture, so if localized entries exist, a change to
            ' Culture can yield a different image for the same key.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap2", resourceCulture)
            ' Returns Nothing when the key is absent. The cast throws InvalidCastException if the
            ' entry holds something other than a Bitmap.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Reads the image stored under the key "ResourceBitmap3". The property has no setter, so this
    ''' module can only read what was embedded and gives no way to replace the image at run time.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap3() As System.Drawing.Bitmap
        Get
            ' Reading this property can be the moment the shared ResourceManager is first created,
            ' if nothing in the module has touched ResourceManager yet. Later reads reuse that
            ' instance.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap3", resourceCulture)
            ' CType from Object to Bitmap is a reference conversion. It checks the runtime type of
            ' the stored entry and does not convert or redraw any pixel data.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' Each read runs a fresh lookup, and nothing in this module keeps the Bitmap it returns. Code
    ''' that paints the image repeatedly can hold the result in a local instead of reading the
    ''' property inside a loop.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap4() As System.Drawing.Bitmap
        Get
            ' The key is matched case-sensitively unless IgnoreCase is switched on for the
            ' manager, and nothing here does that. So an entry saved as "resourcebitmap4" would
            ' not be found by this line, and the property would return Nothing.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap4", resourceCulture)
            ' If the stored entry is an Icon or a byte array rather than a Bitmap, this cast fails
            ' with InvalidCastException. The property does not fall back to Nothing in that case.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' This image comes through resourceCulture, which is module-level state shared by every
    ''' thread. A change to Culture made on one thread therefore changes which localized image the
    ''' other threads get from this property.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap5() As System.Drawing.Bitmap
        Get
            ' Worked example of culture fallback: with Culture set to fr-CA and only neutral and
            ' fr entries present, the manager tries fr-CA, then fr, then the neutral set, so the
            ' fr image is returned.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap5", resourceCulture)
            ' A Nothing result from GetObject reaches the caller unchanged. Assigning it to a
            ' PictureBox Image, for example, just clears the picture instead of raising an error
            ' at this point.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' This is the last image property in this run of bitmap accessors. It behaves exactly like
    ''' ResourceBitmap3 through ResourceBitmap5, differing only in its key string.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap6() As System.Drawing.Bitmap
        Get
            ' Setting Culture to CultureInfo.InvariantCulture makes this lookup skip satellite
            ' assemblies and read the neutral resources embedded in the main assembly.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap6", resourceCulture)
            ' The cast returns the same reference that GetObject produced, so any Dispose call a
            ' caller makes acts on that returned object.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' This is the first of a long run of byte-array accessors. Each one differs from
    ''' ResourceBytes1 only in its property name and its key string.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes7() As Byte()
        Get
            ' A stored entry of zero bytes comes back as an empty array, not as Nothing. Nothing
            ' is returned only when the key is absent.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes7", resourceCulture)
            ' To tell "missing" apart from "empty", a caller tests the result for Nothing first
            ' and then checks whether Length = 0.
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The property name and the key string are kept identical here. If the resource is renamed in
    ''' the resource file, this key must change with it, or the lookup returns Nothing without any
    ''' error.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes8() As Byte()
        Get
            ' resourceCulture is read at call time, not captured when the module starts. So an
            ' assignment to Culture affects the next read of this property immediately.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes8", resourceCulture)
            ' A non-array entry under this key, such as a string, makes this cast throw
            ' InvalidCastException, because CType does not turn text into bytes.
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes9() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes9", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The Friend access limits this accessor to code in the same assembly. Other assemblies have
    ''' to go through their own ResourceManager to read these entries.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes10() As Byte()
        Get
            ' Because the module carries HideModuleName, callers can reach this as
            ' My.Resources.ResourceBytes10 without naming Resources, and the lookup underneath is
            ' the same.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes10", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes11() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes11", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The returned array is indexed from zero like any .NET array. Its upper bound is Length - 1,
    ''' so a 16-byte entry runs from index 0 to 15.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes12() As Byte()
        Get
            ' If the base name "GarroVo.Resources" matches no embedded resources at all, this call
            ' fails for every key alike, so a failure here usually points to the base name rather
            ' than to this one entry.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes12", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes13() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes13", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Nothing in this getter checks what the bytes contain. Any validation of their layout or size
    ''' is left to whoever reads the property.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes14() As Byte()
        Get
            ' When Culture is Nothing, the lookup uses the CurrentUICulture of the thread making
            ' the call. Two threads with different UI cultures can therefore receive different
            ' arrays for this key if localized copies exist.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes14", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes15() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes15", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Reading the property twice performs two lookups. Code that needs the bytes in several places
    ''' can read once into a local and pass that local along.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes16() As Byte()
        Get
            ' The key is only a string literal, so the compiler cannot check it. A typo in it
            ' surfaces at run time as a Nothing result, not as a build error.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes16", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes17() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes17", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Like every accessor in this module, this property takes no arguments. Which entry is read
    ''' depends only on its key string and on the current value of resourceCulture.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes18() As Byte()
        Get
            ' An example of the order of evaluation: with resourceMan still Nothing, the
            ' ResourceManager getter creates the manager first, and only then does GetObject run
            ' for this key.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes18", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes19() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes19", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The type Byte() is fixed at compile time. Changing what this entry holds to another type in
    ''' the resource file, without updating the property, makes every read throw
    ''' InvalidCastException.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes20() As Byte()
        Get
            ' Fallback stops at the neutral resources. If the key is missing there too, the result
            ' is Nothing, even when some unrelated culture does have the entry.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes20", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes21() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes21", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Byte-array properties continue in order below, interleaved with a few string, image and icon
    ''' accessors that follow their own patterns above.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes22() As Byte()
        Get
            ' The Culture value used here is the same object for every accessor. Culture-specific
            ' byte arrays, if any exist, switch together when Culture is changed.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes22", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes23() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes23", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Callers that hand this array to a stream can wrap it in a MemoryStream. A Nothing result
    ''' must be caught first, because a MemoryStream cannot be built from Nothing.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes24() As Byte()
        Get
            ' Lookups with an unset Culture and an unchanged CurrentUICulture return the same
            ' entry every time, so the outcome for this key is stable across calls in that case.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes24", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Every String property below follows this pattern.
    ''' </summary>
    Friend ReadOnly Property ResourceText25() As String
        Get
            ' GetString returns Nothing for a missing key. It throws InvalidOperationException
            ' when the entry exists but is not a string, instead of casting.
            Return ResourceManager.GetString("ResourceText25", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This accessor comes right after the string property ResourceText25, but unlike that property
    ''' it uses GetObject followed by a cast rather than GetString.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes26() As Byte()
        Get
            ' GetObject is used instead of GetString because the entry is expected to hold binary
            ' data. GetString would throw InvalidOperationException on an entry that is not a
            ' string.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes26", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes27() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes27", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' No default value is supplied. A missing key yields Nothing, and it is up to the caller to
    ''' decide whether that is acceptable or an error.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes28() As Byte()
        Get
            ' Changing Culture between two reads of this property can yield two different arrays
            ' if a culture-specific copy exists. Without such a copy, both reads resolve to the
            ' neutral entry.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes28", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes29() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes29", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes30() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes30", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The module exposes no list of keys. Code that needs to go through the entries either reads
    ''' the properties one by one or asks the ResourceManager for a resource set.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes31() As Byte()
        Get
            ' GetObject with a culture argument of Nothing behaves the same as the one-argument
            ' overload: it uses the current thread's CurrentUICulture.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes31", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes32() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes32", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes33() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes33", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Each of these byte-array getters has the same two steps, lookup and then cast. Code that
    ''' reads them can rely on identical behaviour for missing or mistyped entries.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes34() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes34", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' A caller that expects a fixed length for this entry should check Length after the Nothing
    ''' test, because the getter itself checks nothing about size.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes35() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes35", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes36() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes36", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Renaming this property without touching its key keeps the lookup working. Callers, however,
    ''' must be updated to the new property name.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes37() As Byte()
        Get
            ' The key and the culture are the only two inputs to the lookup. No other module state
            ' besides the manager influences which entry comes back.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes37", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes38() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes38", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes39() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes39", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The result is typed Byte(), so Option Strict callers can use it directly without a further
    ''' cast.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes40() As Byte()
        Get
            ' If the manager was created before Culture was set, that is harmless. The manager
            ' does not capture the culture when it is built; each lookup passes resourceCulture as
            ' it is at that moment.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes40", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes41() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes41", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes42() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes42", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' This property adds no locking. Concurrent reads from several threads all go to the one
    ''' shared manager held in resourceMan.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes43() As Byte()
        Get
            ' A lookup for the current UI culture may probe for satellite assemblies before
            ' falling back to the neutral set.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes43", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes44() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes44", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes45() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes45", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Like the others, this accessor reports success only through its return value. A Nothing
    ''' result is the only sign of a missing entry.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes46() As Byte()
        Get
            ' With Culture set to de-DE, this lookup tries de-DE, then de, then the neutral set,
            ' and returns the first entry it finds for the key.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes46", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes47() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes47", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes48() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes48", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Code that needs both this entry and its neighbours can read them one after another. Each
    ''' read stands alone and does not depend on the order in which the others were read.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes49() As Byte()
        Get
            ' Because the lookup is keyed by string, a duplicate entry with the same key cannot
            ' exist within one resource set. Each key resolves to one value per culture.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes49", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes50() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes50", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes51() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes51", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes52() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes52", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Readers that store this array for later use should keep in mind that every read performs a
    ''' new lookup rather than handing back something this module keeps.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes53() As Byte()
        Get
            ' GetObject searches the resource set for the resolved culture first. An entry missing
            ' from that culture is searched for again in its parents, down to the neutral culture.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes53", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes54() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes54", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes55() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes55", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Nothing in this getter logs or reports a missing entry. A Nothing return is silent, so a
    ''' caller that requires the bytes has to raise its own error.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes56() As Byte()
        Get
            ' The lookup key must match the name written in the embedded resources exactly,
            ' including its digits. "ResourceBytes056" would not find this entry.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes56", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes57() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes57", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes58() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes58", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes59() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes59", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Byte-array getters like this one return Object-typed data cast to Byte(). A stored value
    ''' that is itself Nothing would pass the cast and reach the caller as Nothing.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes60() As Byte()
        Get
            ' Reading this property from a designer or from the debugger triggers the same lookup
            ' as reading it at run time.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes60", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes61() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes61", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes62() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes62", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes63() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes63", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' An assignment of Nothing to Culture before this read restores the default behaviour: the
    ''' lookup follows the calling thread's CurrentUICulture.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes64() As Byte()
        Get
            ' The lookup result depends on the embedded resources as they were built into the
            ' assembly. This module does not edit or write back to them.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes64", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes65() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes65", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes66() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes66", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes67() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes67", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The getter gives the caller no way to choose a culture for this single read. A different
    ''' culture for one lookup requires setting Culture or calling ResourceManager.GetObject
    ''' directly.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes68() As Byte()
        Get
            ' Calling ResourceManager.GetObject("ResourceBytes68", someCulture) directly gives the
            ' same result as this property when resourceCulture equals someCulture.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes68", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes69() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes69", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes70() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes70", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes71() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes71", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' If the entry under this key is replaced by a larger or smaller file in the resource set, the
    ''' property picks up the new length without any code change.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes72() As Byte()
        Get
            ' The manager is the same object for this and every other property, so whatever
            ' resource sets it has already loaded also serve this lookup.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes72", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes73() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes73", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes74() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes74", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes75() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes75", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The result is either Nothing or a Byte() instance. Any other stored type has already been
    ''' rejected by the cast with InvalidCastException.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes76() As Byte()
        Get
            ' Nothing about this call depends on earlier reads of other properties, except that
            ' the first read anywhere creates the shared manager.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes76", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes77() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes77", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes78() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes78", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes79() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes79", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Callers that treat this entry as text must decode it themselves, for example with
    ''' System.Text.Encoding. The property returns raw bytes only.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes80() As Byte()
        Get
            ' Because Culture is module-wide, a test that sets Culture should restore it to
            ' Nothing afterwards, or later reads of this property in other tests will see the
            ' changed culture.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes80", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes81() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes81", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' This string accessor sits among the byte-array properties but follows the ResourceText25
    ''' pattern, using GetString and no cast.
    ''' </summary>
    Friend ReadOnly Property ResourceText82() As String
        Get
            ' With Culture left as Nothing, the text comes from the satellite for the thread's
            ' CurrentUICulture if one exists, otherwise from its parent cultures and finally from
            ' the neutral resources.
            Return ResourceManager.GetString("ResourceText82", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This is a second string accessor directly after ResourceText82. Each one reads its own key,
    ''' so they can return different text for the same culture.
    ''' </summary>
    Friend ReadOnly Property ResourceText83() As String
        Get
            ' GetString returns the stored text as is, without trimming or formatting.
            ' Placeholders such as {0}, if the text has any, are filled in by the caller, for
            ' example with String.Format.
            Return ResourceManager.GetString("ResourceText83", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The byte-array pattern resumes here after the two string accessors above.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes84() As Byte()
        Get
            ' Unlike GetString, GetObject does not complain when the entry is not a string. A
            ' mismatch is caught only by the cast on the next line.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes84", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes85() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes85", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes86() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes86", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes87() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes87", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' This image accessor stands alone among byte-array neighbours and follows the ResourceBitmap2
    ''' pattern.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap88() As System.Drawing.Bitmap
        Get
            ' The image is looked up by key alone. Its pixel size and format are whatever was
            ' embedded, and nothing here scales or checks it.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap88", resourceCulture)
            ' Assigning this result to a control's Image property and then reading the property
            ' again yields a second lookup, not the same reference kept by this module.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes89() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes89", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' This text accessor and the next, ResourceText91, each read one key through GetString with
    ''' the shared culture.
    ''' </summary>
    Friend ReadOnly Property ResourceText90() As String
        Get
            ' If the stored entry under this key is an image or a byte array, GetString throws
            ' InvalidOperationException rather than returning Nothing.
            Return ResourceManager.GetString("ResourceText90", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' An empty string stored under this key comes back as "", which is distinct from the Nothing
    ''' returned for a missing key.
    ''' </summary>
    Friend ReadOnly Property ResourceText91() As String
        Get
            ' Worked example: with Culture set to es-MX and only a neutral entry for this key, the
            ' call tries es-MX, then es, and returns the neutral text.
            Return ResourceManager.GetString("ResourceText91", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' A byte-array accessor. The behaviour for a missing, empty or mistyped entry matches
    ''' ResourceBytes1.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes92() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes92", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes93() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes93", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes94() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes94", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes95() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes95", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes96() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes96", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes97() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes97", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes98() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes98", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes99() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes99", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes100() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes100", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes101() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes101", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes102() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes102", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' A string accessor placed between byte-array properties. It reads with GetString, so it
    ''' neither casts nor returns an Object.
    ''' </summary>
    Friend ReadOnly Property ResourceText103() As String
        Get
            ' The text for this key can differ by culture when localized resource files exist.
            ' Changing Culture picks the version for the new culture on the next read.
            Return ResourceManager.GetString("ResourceText103", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Binary accessors resume here and continue in the same two-step form for a long stretch.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes104() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes104", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes105() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes105", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes106() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes106", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes107() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes107", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes108() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes108", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes109() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes109", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes110() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes110", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes111() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes111", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Code that copies this array into another buffer should size the target from Length after the
    ''' Nothing check, because the stored length is not fixed by this getter.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes112() As Byte()
        Get
            ' This lookup passes resourceCulture by value at the time of the call. Changing
            ' Culture while the call is in progress does not alter the culture already passed in.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes112", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes113() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes113", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes114() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes114", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes115() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes115", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes116() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes116", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes117() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes117", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes118() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes118", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes119() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes119", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Nothing in the module links this entry to any other. Whether several byte arrays belong
    ''' together is decided by the code that reads them, not here.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes120() As Byte()
        Get
            ' The lookup costs little once the resource set for the resolved culture is loaded,
            ' but it is still a keyed search on each read.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes120", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes121() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes121", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes122() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes122", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes123() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes123", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes124() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes124", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes125() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes125", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes126() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes126", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes127() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes127", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The property behaves the same whether it is read before or after any other accessor, because
    ''' it holds no state of its own.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes128() As Byte()
        Get
            ' An InvalidCastException from the next line points to a type mismatch in the resource
            ' file under this key, not to a missing entry.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes128", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes129() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes129", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes130() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes130", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes131() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes131", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes132() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes132", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes133() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes133", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes134() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes134", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes135() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes135", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Like the other binary accessors, this returns whatever the resource set holds for the key
    ''' and adds no header, length prefix or checksum.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes136() As Byte()
        Get
            ' With Culture set to CultureInfo.InvariantCulture, this reads the neutral copy
            ' directly and skips the satellite probe.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes136", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes137() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes137", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes138() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes138", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes139() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes139", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes140() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes140", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes141() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes141", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes142() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes142", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes143() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes143", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Reading this property inside a hot loop repeats the lookup on every iteration. Reading it
    ''' once outside the loop avoids that.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes144() As Byte()
        Get
            ' If the key exists only in a satellite for one culture and not in the neutral set,
            ' then readers under any other culture receive Nothing here.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes144", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes145() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes145", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes146() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes146", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes147() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes147", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes148() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes148", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes149() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes149", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes150() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes150", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes151() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes151", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' An empty Byte() array and Nothing both have no bytes to read, but only Nothing makes a later
    ''' .Length call throw NullReferenceException.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes152() As Byte()
        Get
            ' The lookup does not depend on the calling thread's CurrentCulture, which governs
            ' formatting. Only the UI culture, or Culture when it is set, takes part.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes152", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes153() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes153", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes154() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes154", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes155() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes155", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes156() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes156", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes157() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes157", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes158() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes158", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes159() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes159", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The same shared manager serves this and every neighbouring accessor, so loading the resource
    ''' set once benefits all later reads.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes160() As Byte()
        Get
            ' Because the key is a string literal, a search for "ResourceBytes160" finds both the
            ' property and its lookup, which helps when tracing where an entry is read.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes160", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes161() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes161", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes162() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes162", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes163() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes163", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes164() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes164", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes165() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes165", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes166() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes166", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes167() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes167", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' This getter returns a value that callers can pass straight to any API taking Byte(), once
    ''' they have checked it is not Nothing.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes168() As Byte()
        Get
            ' Missing entries in a satellite culture fall back silently to the neutral value. A
            ' caller cannot tell from the result which culture supplied it.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes168", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes169() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes169", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes170() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes170", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes171() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes171", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes172() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes172", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes173() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes173", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes174() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes174", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes175() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes175", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Moving this property elsewhere in the module changes nothing at run time, because lookups go
    ''' by key, not by declaration order.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes176() As Byte()
        Get
            ' The culture passed here is either the assigned Culture or Nothing. There is no third
            ' source that this getter consults.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes176", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes177() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes177", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes178() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes178", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes179() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes179", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes180() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes180", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes181() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes181", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes182() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes182", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes183() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes183", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' A reader that fails with InvalidCastException here should check that the resource file
    ''' stores this entry as a file or binary value typed Byte().
    ''' </summary>
    Friend ReadOnly Property ResourceBytes184() As Byte()
        Get
            ' As with the neighbouring getters, the first read in the process may trigger creation
            ' of the manager and loading of the neutral resource set.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes184", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes185() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes185", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes186() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes186", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes187() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes187", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes188() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes188", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes189() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes189", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes190() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes190", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes191() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes191", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' This accessor has no side effects on other properties. Reading it does not change Culture or
    ''' the shared manager.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes192() As Byte()
        Get
            ' Example trace: resourceCulture is Nothing and the thread's UI culture is en-US, so
            ' the manager tries en-US, then en, then the neutral set for this key.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes192", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes193() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes193", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes194() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes194", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes195() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes195", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes196() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes196", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes197() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes197", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes198() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes198", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes199() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes199", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The returned array belongs to the caller once returned. This module keeps no reference to it
    ''' and never refers to it again.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes200() As Byte()
        Get
            ' Lookups for different keys never interfere. A failure for this key does not affect
            ' reads of any other property.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes200", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes201() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes201", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes202() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes202", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes203() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes203", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes204() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes204", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes205() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes205", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes206() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes206", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes207() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes207", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' A run of three string accessors begins here. Each uses GetString with its own key and the
    ''' shared culture.
    ''' </summary>
    Friend ReadOnly Property ResourceText208() As String
        Get
            ' If this text is shown in the user interface, setting Culture before the form loads
            ' makes every string accessor here read the same language.
            Return ResourceManager.GetString("ResourceText208", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' This accessor's text is independent of ResourceText208 and ResourceText210. Each key is
    ''' resolved on its own and can exist in different cultures.
    ''' </summary>
    Friend ReadOnly Property ResourceText209() As String
        Get
            ' GetString returns Nothing for a missing key. Concatenating that with other text in
            ' Visual Basic treats it as an empty string, so the gap may go unnoticed.
            Return ResourceManager.GetString("ResourceText209", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The last of the three adjacent string accessors. It shares the lookup rules described for
    ''' ResourceText25.
    ''' </summary>
    Friend ReadOnly Property ResourceText210() As String
        Get
            ' A string entry stored with leading or trailing spaces keeps them, because GetString
            ' returns the value unchanged.
            Return ResourceManager.GetString("ResourceText210", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Every Icon property below follows this pattern.
    ''' </summary>
    Friend ReadOnly Property ResourceIcon211() As System.Drawing.Icon
        Get
            ' The lookup resolves through the same shared manager and Culture as all the other
            ' properties.
            Dim obj As Object = ResourceManager.GetObject("ResourceIcon211", resourceCulture)
            ' Returns Nothing for a missing key. The cast throws InvalidCastException if the
            ' stored entry is not an Icon.
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    ''' <summary>
    ''' This icon accessor follows the ResourceIcon211 pattern, reading its own key through the
    ''' shared manager and culture.
    ''' </summary>
    Friend ReadOnly Property ResourceIcon212() As System.Drawing.Icon
        Get
            ' An entry stored as a Bitmap under this key fails the Icon cast on the next line.
            ' Icons and bitmaps are not interchangeable through CType.
            Dim obj As Object = ResourceManager.GetObject("ResourceIcon212", resourceCulture)
            ' The icon is returned as stored and not resized. Picking a particular size is left to
            ' the caller, for instance through the Icon constructor that takes an Icon and a Size.
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    ''' <summary>
    ''' A third icon accessor. Like the other two, it returns Nothing for a missing key.
    ''' </summary>
    Friend ReadOnly Property ResourceIcon213() As System.Drawing.Icon
        Get
            ' Assigning the result to a form's Icon property after a Nothing check avoids setting
            ' the icon to Nothing by mistake.
            Dim obj As Object = ResourceManager.GetObject("ResourceIcon213", resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    ''' <summary>
    ''' Byte-array accessors resume here with the same lookup-then-cast shape.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes214() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes214", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes215() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes215", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes216() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes216", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes217() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes217", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes218() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes218", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' A single string accessor between byte-array neighbours. It reads through GetString like the
    ''' others.
    ''' </summary>
    Friend ReadOnly Property ResourceText219() As String
        Get
            ' With Culture unset, users running under different UI languages can see different
            ' text from this property if localized entries exist for it.
            Return ResourceManager.GetString("ResourceText219", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' Byte-array accessors continue here. Nothing about their behaviour changes after the string
    ''' property above.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes220() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes220", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes221() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes221", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes222() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes222", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes223() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes223", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes224() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes224", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes225() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes225", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes226() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes226", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes227() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes227", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes228() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes228", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes229() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes229", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes230() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes230", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes231() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes231", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes232() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes232", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes233() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes233", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes234() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes234", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes235() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes235", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes236() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes236", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes237() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes237", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes238() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes238", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes239() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes239", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes240() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes240", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes241() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes241", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes242() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes242", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes243() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes243", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' An icon accessor placed among byte-array properties. Its cast to Icon fails with
    ''' InvalidCastException on any other stored type.
    ''' </summary>
    Friend ReadOnly Property ResourceIcon244() As System.Drawing.Icon
        Get
            ' Icon entries resolve through the same culture fallback as every other accessor, so a
            ' localized icon, if one exists, is chosen the same way as localized text.
            Dim obj As Object = ResourceManager.GetObject("ResourceIcon244", resourceCulture)
            Return CType(obj, System.Drawing.Icon)
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes245() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes245", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' This string accessor reads text, not bytes. It throws InvalidOperationException only when
    ''' the entry under its key is not a string.
    ''' </summary>
    Friend ReadOnly Property ResourceText246() As String
        Get
            ' The text is looked up fresh on each read, so a Culture change made between two reads
            ' takes effect on the second.
            Return ResourceManager.GetString("ResourceText246", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes247() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes247", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes248() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes248", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes249() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes249", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes250() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes250", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes251() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes251", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes252() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes252", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes253() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes253", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes254() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes254", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes255() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes255", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes256() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes256", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes257() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes257", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Another lone string accessor between byte-array properties. It follows the ResourceText25
    ''' pattern unchanged.
    ''' </summary>
    Friend ReadOnly Property ResourceText258() As String
        Get
            ' A caller needing guaranteed text can substitute its own default when this returns
            ' Nothing, for example with If(value, "").
            Return ResourceManager.GetString("ResourceText258", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes259() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes259", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes260() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes260", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes261() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes261", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes262() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes262", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes263() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes263", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes264() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes264", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes265() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes265", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes266() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes266", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes267() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes267", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes268() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes268", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes269() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes269", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes270() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes270", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes271() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes271", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes272() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes272", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes273() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes273", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes274() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes274", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes275() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes275", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Byte-array accessors continue in the same form. The notes on missing, empty and mistyped
    ''' entries under ResourceBytes1 apply here too.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes276() As Byte()
        Get
            ' The result reflects the entry as built into this assembly. Editing the resource file
            ' requires a rebuild before this getter sees the change.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes276", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes277() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes277", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes278() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes278", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes279() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes279", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes280() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes280", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes281() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes281", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes282() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes282", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes283() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes283", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes284() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes284", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes285() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes285", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes286() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes286", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes287() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes287", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes288() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes288", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes289() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes289", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes290() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes290", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes291() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes291", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes292() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes292", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes293() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes293", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes294() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes294", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes295() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes295", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes296() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes296", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes297() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes297", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes298() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes298", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes299() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes299", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes300() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes300", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes301() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes301", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes302() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes302", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes303() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes303", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes304() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes304", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes305() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes305", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes306() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes306", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes307() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes307", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' Code reading this property from several threads at once uses the same shared manager. This
    ''' module adds no synchronization around the lookup.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes308() As Byte()
        Get
            ' This call and the cast below it are the whole getter. Nothing runs before or after
            ' them that could alter the result.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes308", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes309() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes309", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes310() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes310", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes311() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes311", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes312() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes312", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes313() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes313", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes314() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes314", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes315() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes315", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes316() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes316", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes317() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes317", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes318() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes318", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes319() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes319", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes320() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes320", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes321() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes321", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes322() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes322", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes323() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes323", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes324() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes324", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes325() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes325", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes326() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes326", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes327() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes327", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes328() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes328", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes329() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes329", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes330() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes330", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes331() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes331", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes332() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes332", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes333() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes333", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes334() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes334", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes335() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes335", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes336() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes336", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes337() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes337", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes338() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes338", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes339() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes339", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes340() As Byte()
        Get
            ' A stored entry of the right type but unexpected length is returned as is. Length
            ' checks belong to the code that reads this result.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes340", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes341() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes341", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes342() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes342", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes343() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes343", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes344() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes344", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes345() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes345", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes346() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes346", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes347() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes347", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes348() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes348", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes349() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes349", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes350() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes350", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes351() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes351", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes352() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes352", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes353() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes353", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes354() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes354", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes355() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes355", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes356() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes356", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes357() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes357", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes358() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes358", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes359() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes359", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes360() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes360", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes361() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes361", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes362() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes362", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes363() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes363", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes364() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes364", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' A string accessor just before a run of image properties. It uses GetString and returns
    ''' Nothing for a missing key.
    ''' </summary>
    Friend ReadOnly Property ResourceText365() As String
        Get
            ' If this text is localized, setting Culture to a culture without a satellite still
            ' succeeds, because the lookup falls back to the neutral text.
            Return ResourceManager.GetString("ResourceText365", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The first of three adjacent image accessors. Each uses the ResourceBitmap2 pattern with its
    ''' own key.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap366() As System.Drawing.Bitmap
        Get
            ' The lookup does not scale or convert the image. Resizing for display is left to
            ' whatever control or drawing code receives it.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap366", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' The second adjacent image accessor. Its result is independent of ResourceBitmap366 and
    ''' ResourceBitmap368.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap367() As System.Drawing.Bitmap
        Get
            ' A Bitmap stored under this key is read by reference and cast, so the result keeps
            ' the pixel format it was embedded with.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap367", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' The third adjacent image accessor. A missing key yields Nothing, as for the other bitmaps.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap368() As System.Drawing.Bitmap
        Get
            ' Changing Culture before this read can change which image is returned, provided a
            ' culture-specific copy exists for this key.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap368", resourceCulture)
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes369() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes369", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes370() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes370", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes371() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes371", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes372() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes372", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes373() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes373", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes374() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes374", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes375() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes375", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes376() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes376", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes377() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes377", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' A string accessor between byte-array runs. It relies on GetString, so a non-string entry
    ''' raises InvalidOperationException.
    ''' </summary>
    Friend ReadOnly Property ResourceText378() As String
        Get
            ' An example trace: Culture is ja-JP and only the neutral text exists for this key, so
            ' the lookup tries ja-JP, then ja, and returns the neutral text.
            Return ResourceManager.GetString("ResourceText378", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes379() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes379", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes380() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes380", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes381() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes381", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes382() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes382", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes383() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes383", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes384() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes384", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes385() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes385", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes386() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes386", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes387() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes387", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes388() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes388", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' This string accessor precedes three more byte-array properties and then two further string
    ''' accessors.
    ''' </summary>
    Friend ReadOnly Property ResourceText389() As String
        Get
            ' The text returned depends on resourceCulture at the time of this call, like every
            ' other accessor here.
            Return ResourceManager.GetString("ResourceText389", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes390() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes390", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes391() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes391", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes392() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes392", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The first of two adjacent string accessors. Each resolves its own key on each read.
    ''' </summary>
    Friend ReadOnly Property ResourceText393() As String
        Get
            ' A caller comparing this text with user input should keep culture in mind, since the
            ' stored text itself may differ by culture.
            Return ResourceManager.GetString("ResourceText393", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The second adjacent string accessor. A missing key yields Nothing independently of
    ''' ResourceText393.
    ''' </summary>
    Friend ReadOnly Property ResourceText394() As String
        Get
            ' GetString performs no escaping. Any special characters in the stored text reach the
            ' caller unchanged.
            Return ResourceManager.GetString("ResourceText394", resourceCulture)
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes395() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes395", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes396() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes396", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes397() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes397", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes398() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes398", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes399() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes399", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes400() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes400", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes401() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes401", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes402() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes402", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes403() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes403", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes404() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes404", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes405() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes405", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes406() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes406", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes407() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes407", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes408() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes408", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes409() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes409", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes410() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes410", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes411() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes411", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes412() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes412", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes413() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes413", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes414() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes414", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes415() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes415", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes416() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes416", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes417() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes417", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes418() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes418", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes419() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes419", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes420() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes420", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes421() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes421", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes422() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes422", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes423() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes423", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes424() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes424", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes425() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes425", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes426() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes426", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes427() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes427", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes428() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes428", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes429() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes429", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes430() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes430", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes431() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes431", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes432() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes432", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes433() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes433", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes434() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes434", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes435() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes435", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes436() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes436", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes437() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes437", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes438() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes438", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes439() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes439", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes440() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes440", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes441() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes441", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes442() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes442", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes443() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes443", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes444() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes444", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes445() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes445", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes446() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes446", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes447() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes447", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes448() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes448", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes449() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes449", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes450() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes450", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes451() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes451", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes452() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes452", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes453() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes453", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes454() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes454", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes455() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes455", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes456() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes456", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes457() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes457", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes458() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes458", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes459() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes459", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes460() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes460", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes461() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes461", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes462() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes462", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes463() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes463", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes464() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes464", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes465() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes465", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes466() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes466", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes467() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes467", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes468() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes468", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes469() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes469", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes470() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes470", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes471() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes471", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes472() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes472", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes473() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes473", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes474() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes474", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes475() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes475", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes476() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes476", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes477() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes477", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes478() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes478", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes479() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes479", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes480() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes480", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes481() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes481", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes482() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes482", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes483() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes483", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes484() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes484", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes485() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes485", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes486() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes486", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes487() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes487", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes488() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes488", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes489() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes489", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes490() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes490", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes491() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes491", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes492() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes492", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes493() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes493", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes494() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes494", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes495() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes495", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes496() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes496", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes497() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes497", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes498() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes498", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes499() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes499", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes500() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes500", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes501() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes501", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes502() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes502", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes503() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes503", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes504() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes504", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes505() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes505", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    Friend ReadOnly Property ResourceBytes506() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes506", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' An image accessor among byte-array neighbours, following the ResourceBitmap2 pattern.
    ''' </summary>
    Friend ReadOnly Property ResourceBitmap507() As System.Drawing.Bitmap
        Get
            ' As with the other images, the result is either Nothing, a Bitmap, or an
            ' InvalidCastException from the next line.
            Dim obj As Object = ResourceManager.GetObject("ResourceBitmap507", resourceCulture)
            ' Callers that draw this image once and discard it can dispose the returned object
            ' themselves, since this module keeps no reference to it.
            Return CType(obj, System.Drawing.Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' The last byte-array accessor before the final three string accessors. It behaves like
    ''' ResourceBytes1.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes508() As Byte()
        Get
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes508", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The first of three closing string accessors. Each uses GetString with the shared culture.
    ''' </summary>
    Friend ReadOnly Property ResourceText509() As String
        Get
            ' This text can be missing in one culture and present in another. Fallback to the
            ' neutral set applies before Nothing is returned.
            Return ResourceManager.GetString("ResourceText509", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The second closing string accessor. It shares the lookup rules of ResourceText25.
    ''' </summary>
    Friend ReadOnly Property ResourceText510() As String
        Get
            ' Empty text stored here comes back as "", which a caller can tell apart from Nothing
            ' with String.IsNullOrEmpty only after checking for Nothing separately.
            Return ResourceManager.GetString("ResourceText510", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The third closing string accessor. Its key is resolved independently of the two before it.
    ''' </summary>
    Friend ReadOnly Property ResourceText511() As String
        Get
            ' A Culture change made just before this read applies here, as it does for every
            ' accessor in the module.
            Return ResourceManager.GetString("ResourceText511", resourceCulture)
        End Get
    End Property

    ''' <summary>
    ''' The byte-array pattern closes the module with two more accessors of the same form as
    ''' ResourceBytes1.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes512() As Byte()
        Get
            ' This lookup, like every other in the module, goes through the one shared manager
            ' held in resourceMan.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes512", resourceCulture)
            Return CType(obj, Byte())
        End Get
    End Property

    ''' <summary>
    ''' The final accessor. Adding a new resource means adding another property of this same shape
    ''' with a matching key string.
    ''' </summary>
    Friend ReadOnly Property ResourceBytes513() As Byte()
        Get
            ' The key must match the name of the embedded resource exactly. Otherwise this returns
            ' Nothing, just as any missing key does.
            Dim obj As Object = ResourceManager.GetObject("ResourceBytes513", resourceCulture)
            ' A mistyped entry under this key raises InvalidCastException here, ending the read
            ' before any value reaches the caller.
            Return CType(obj, Byte())
        End Get
    End Property

End Module
End Namespace
