internal partial class Module1
{
    /// <summary>
    /// Message identifier passed to SendMessage in anb to ask the system to start moving the
    /// dialog.
    /// </summary>
    private const uint WmSysCommand = 0x0112u;
    /// <summary>
    /// System command passed as the wParam along with WmSysCommand in anb; its name is the only
    /// meaning the code gives it.
    /// </summary>
    private const uint ScDragMove = 0xF012u;

    /// <summary>
    /// Forwards to the ushort overload of aha. The cast keeps only the low 16 bits, so template IDs
    /// above 65535 wrap: 70000 becomes 4464.
    /// </summary>
    internal static unsafe int aha(CDialog* dialog, uint nIDTemplate, CWnd* pParentWnd)
    {
        int result = aha(dialog, (ushort)nIDTemplate, pParentWnd);
        return result;
    }
    /// <summary>
    /// Enables the window whose handle is stored at offset 32 of the CWnd object. ahc is the
    /// matching call that disables it; both pass that field to EnableWindow without a null check,
    /// so window must not be null.
    /// </summary>
    internal static unsafe void ahb(CWnd* window)
    {
        EnableWindow(*(int*)((nint)(void*)window + 32), 1);
    }
    internal static unsafe void ahc(CWnd* window)
    {
        EnableWindow(*(int*)((nint)(void*)window + 32), 0);
    }
    /// <summary>
    /// Takes part in data exchange but moves no data.
    /// </summary>
    internal static unsafe void ahd(CWnd* window, CDataExchange* pDX)
    {
    }
    /// <summary>
    /// Returns the handle stored at offset 32, or null when window itself is null. This is the only
    /// accessor here that accepts a null window; ahb, ahc, ahf, akh, akj and akk read the same
    /// field directly.
    /// </summary>
    internal static unsafe HWND__* ahe(CWnd* window)
    {
        HWND__* handle;
        if (window == null)
        {
            handle = null;
        }
        else
        {
            handle = *(HWND__**)((nint)(void*)window + 32);
        }
        HWND__* result = handle;
        return result;
    }
    /// <summary>
    /// Thin wrapper that passes its arguments unchanged to SendMessageW and returns that call's
    /// result.
    /// </summary>
    internal static unsafe int SendMessage(HWND__* hWnd, uint Msg, uint wParam, int lParam)
    {
        int result = SendMessageW(hWnd, Msg, wParam, lParam);
        return result;
    }
    /// <summary>
    /// Asks GetParent for the parent of the stored handle and turns the returned handle into a CWnd
    /// pointer through bds.
    /// </summary>
    internal static unsafe CWnd* ahf(CWnd* window)
    {
        CWnd* parent = bds(GetParent(*(int*)((nint)(void*)window + 32)));
        return parent;
    }
    /// <summary>
    /// Releases p through delete.
    /// </summary>
    internal static unsafe void ahg(void* p)
    {
        delete(p);
    }
    /// <summary>
    /// Serialization, validity-check and dump hooks that do nothing for this type.
    /// </summary>
    internal static unsafe void ahh(CObject* obj, CArchive* ar)
    {
    }
    internal static unsafe void ahi(CObject* obj)
    {
    }
    internal static unsafe void ahj(CObject* obj, CDumpContext* dc)
    {
    }
    internal static unsafe CRuntimeClass* ahk()
    {
        CRuntimeClass* runtimeClass = alu();
        return runtimeClass;
    }
    /// <summary>
    /// Deletes the native font and then, only when bit 0 of flags is set, frees the wrapper's own
    /// memory with GdipFree. The pointer is returned either way, so callers must not use it after
    /// passing flags with bit 0 set.
    /// </summary>
    internal static unsafe void *ahp(Gdiplus.Font* font, uint flags)
    {
        akt(font);
        if ((flags & 1u) != 0u)
        {
            alg((void*)font);
        }
        void *result = (void*)font;
        return result;
    }
    internal static unsafe AFX_MSGMAP* ahr(CTranslucentButton* button)
    {
        AFX_MSGMAP* messageMap = ahs();
        return messageMap;
    }
    /// <summary>
    /// Forwards the button to aux as a CTranslucentWnd.
    /// </summary>
    internal static unsafe void aht(CTranslucentButton* button)
    {
        aux((CTranslucentWnd*)button);
    }
    /// <summary>
    /// Picks which image the button shows. The stored vector at offset 116 holds one image slot per
    /// state. The image currently shown is kept at offset 192 and is saved first, so a change can
    /// be detected afterwards.
    /// </summary>
    internal static unsafe void ahv(CTranslucentButton* button)
    {
        Gdiplus.Image* previousImage = *(Gdiplus.Image**)((nint)(void*)button + 192);
        std.bo* images = (std.bo*)((nint)(void*)button + 116);
        // State 0 is the default. The checks run in priority order: the flag at 140 wins over the
        // flag at 136, which wins over the flag at 142.
        uint state = 0u;
        if (*(byte*)((nint)(void*)button + 140) != 0)
        {
            // When the flag at 140 is set, the flag at 141 chooses between state 3 and state 2.
            state = *(byte*)((nint)(void*)button + 141) != 0 ? 3u : 2u;
        }
        else if (*(byte*)((nint)(void*)button + 136) != 0)
        {
            state = 1u;
        }
        else if (*(byte*)((nint)(void*)button + 142) != 0)
        {
            state = 4u;
        }
        // An empty slot for the chosen state falls back to slot 0. aif does no range check, so the
        // vector must hold at least five entries for states 0 to 4.
        if (*aif(images, state) == null)
        {
            state = 0u;
        }
        *(Gdiplus.Image**)((nint)(void*)button + 192) = *aif(images, state);
        // auv runs only when the shown image actually changed, which skips redundant work when
        // repeated events select the same state.
        if (previousImage != *(Gdiplus.Image**)((nint)(void*)button + 192))
        {
            auv((CTranslucentWnd*)button);
        }
    }
    /// <summary>
    /// Returns the address of element _Pos. The first word of the vector is its begin pointer, and
    /// each slot is 4 bytes. With begin at 0x1000 and _Pos 3, the result is 0x100C.
    /// </summary>
    internal static unsafe Gdiplus.Image** aif(std.bo* vector, uint _Pos)
    {
        Gdiplus.Image** element = (Gdiplus.Image**)(*(int*)vector + (int)(_Pos * 4u));
        return element;
    }
    /// <summary>
    /// Sets iterator to the vector's begin pointer, which is kept at offset 0.
    /// </summary>
    internal static unsafe std.bp* aig(std.bo* vector, std.bp* iterator)
    {
        aiw(iterator, *(Gdiplus.Image***)vector, (std._Container_base0*)vector);
        std.bp* result = iterator;
        return result;
    }
    /// <summary>
    /// Sets iterator to the vector's end pointer, kept at offset 4, one past the last element.
    /// </summary>
    internal static unsafe std.bp* aih(std.bo* vector, std.bp* iterator)
    {
        aiw(iterator, *(Gdiplus.Image***)((nint)(void*)vector + 4), (std._Container_base0*)vector);
        std.bp* result = iterator;
        return result;
    }
    /// <summary>
    /// Element count is (end - begin) / 4. Begin 0x1000 and end 0x1010 give 4.
    /// </summary>
    internal static unsafe uint aii(std.bo* vector)
    {
        uint size = (uint)(*(int*)((nint)(void*)vector + 4) - *(int*)vector >> 2);
        return size;
    }
    /// <summary>
    /// Capacity uses the end-of-storage pointer at offset 8 in the same way, so it is never less
    /// than the count from aii on a well-formed vector.
    /// </summary>
    internal static unsafe uint aim(std.bo* vector)
    {
        uint capacity = (uint)(*(int*)((nint)(void*)vector + 8) - *(int*)vector >> 2);
        return capacity;
    }
    /// <summary>
    /// Maximum element count comes from the allocator at offset 12 through aiz.
    /// </summary>
    internal static unsafe uint aio(std.bo* vector)
    {
        uint maximum = aiz((std.bq*)((nint)(void*)vector + 12));
        return maximum;
    }
    /// <summary>
    /// Destroys elements in [_First, _Last). ajk does nothing for pointer elements, so no memory is
    /// touched.
    /// </summary>
    internal static unsafe void aip(std.bo* vector, Gdiplus.Image** _First, Gdiplus.Image** _Last)
    {
        ajk(_First, _Last, (std.bq*)((nint)(void*)vector + 12));
    }
    /// <summary>
    /// Computes the new capacity for a vector that must hold at least _Count elements. It grows by
    /// half the current capacity, unless that would pass the maximum from aio, in which case the
    /// grown value is 0 and _Count is used instead.
    /// </summary>
    internal static unsafe uint aiq(std.bo* vector, uint _Count)
    {
        uint capacity = aim(vector);
        int grown;
        // Capacity 10 with maximum 1073741823 passes this test and grows to 15. If _Count is 20,
        // the next step raises the result to 20.
        if (aio(vector) - capacity / 2u < capacity)
        {
            grown = 0;
        }
        else
        {
            grown = (int)(capacity + capacity / 2u);
        }
        capacity = (uint)grown;
        if (capacity < _Count)
        {
            capacity = _Count;
        }
        uint result = capacity;
        return result;
    }
    /// <summary>
    /// Fills _Count slots starting at _Ptr with *_Pval and returns the address just past the last
    /// one written, so a caller can chain further writes.
    /// </summary>
    internal static unsafe Gdiplus.Image** air(std.bo* vector, Gdiplus.Image** _Ptr, uint _Count, Gdiplus.Image** _Pval)
    {
        ajl(_Ptr, _Count, _Pval, (std.bq*)((nint)(void*)vector + 12));
        Gdiplus.Image** end = (Gdiplus.Image**)((nint)(void*)_Ptr + (int)(_Count * 4u));
        return end;
    }
    internal static unsafe void ait(std.bo* vector, Gdiplus.Image** first, Gdiplus.Image** last)
    {
    }
    /// <summary>
    /// Frees the storage block. The count is ignored because delete does not need a size.
    /// </summary>
    internal static unsafe void aiu(std.bq* allocator, Gdiplus.Image** _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }
    /// <summary>
    /// Allocates room for _Count pointers through ajm.
    /// </summary>
    internal static unsafe Gdiplus.Image** aiv(std.bq* allocator, uint _Count)
    {
        Gdiplus.Image** memory = ajm(_Count, 0);
        return memory;
    }
    /// <summary>
    /// Binds iterator to position _Parg inside the vector. The owner argument reaches ajz, which
    /// does nothing.
    /// </summary>
    internal static unsafe std.bp* aiw(std.bp* iterator, Gdiplus.Image** _Parg, std._Container_base0* _Pvector)
    {
        aja((std.bn*)iterator, _Parg, _Pvector);
        return iterator;
    }
    /// <summary>
    /// Moves iterator by _Off elements. A negative _Off moves it backwards.
    /// </summary>
    internal static unsafe std.bp* aix(std.bp* iterator, int _Off)
    {
        ajb((std.bn*)iterator, _Off);
        std.bp* result = iterator;
        return result;
    }
    /// <summary>
    /// Inequality is the negation of ajc, so two iterators at the same position compare as not
    /// different.
    /// </summary>
    internal static unsafe bool aiy(std.bn* left, std.bn* _Right)
    {
        int differs;
        if (!ajc(left, _Right))
        {
            differs = 1;
        }
        else
        {
            differs = 0;
        }
        bool result = differs != 0;
        return result;
    }
    /// <summary>
    /// Returns the fixed maximum element count, 1073741823. The branch always takes that constant,
    /// because it is positive.
    /// </summary>
    internal static unsafe uint aiz(std.bq* allocator)
    {
        uint maximum = 1073741823u;
        uint count;
        if (0u < maximum)
        {
            count = maximum;
        }
        else
        {
            count = 1u;
        }
        uint result = count;
        return result;
    }
    /// <summary>
    /// Stores the element pointer as the iterator's first word, then registers the container
    /// through ajz.
    /// </summary>
    internal static unsafe std.bn* aja(std.bn* iterator, Gdiplus.Image** _Parg, std._Container_base0* _Pvector)
    {
        *(Gdiplus.Image***)iterator = _Parg;
        ajz((std._Iterator_base0*)iterator, (void*)_Pvector);
        return iterator;
    }
    /// <summary>
    /// Adds _Off * 4 bytes to the stored pointer. An offset of 2 from 0x1000 gives 0x1008.
    /// </summary>
    internal static unsafe std.bn* ajb(std.bn* iterator, int _Off)
    {
        *(int*)iterator = *(int*)iterator + _Off * 4;
        std.bn* result = iterator;
        return result;
    }
    /// <summary>
    /// Compares the two iterators by their stored element addresses. ajd is called first but
    /// performs no checks.
    /// </summary>
    internal static unsafe bool ajc(std.bn* left, std.bn* _Right)
    {
        ajd(left, _Right);
        int equal;
        if (*(int*)left == *(int*)_Right)
        {
            equal = 1;
        }
        else
        {
            equal = 0;
        }
        bool result = equal != 0;
        return result;
    }
    internal static unsafe void ajd(std.bn* left, std.bn* right)
    {
    }
    /// <summary>
    /// Forwards to the tagged overload, which copies forward with memmove. That suits a destination
    /// at or before the source.
    /// </summary>
    internal static unsafe Gdiplus.Image** aje(Gdiplus.Image** _First, Gdiplus.Image** _Last, Gdiplus.Image** _Dest)
    {
        Gdiplus.Image** result;
        std._Scalar_ptr_iterator_tag tag = ajo(_First, _Dest);
        result = aje(_First, _Last, _Dest, tag);
        return result;
    }
    /// <summary>
    /// Identity helpers: ajf, ajh, ajq and aor return their argument unchanged.
    /// </summary>
    internal static unsafe Gdiplus.Image** ajf(Gdiplus.Image** _Val)
    {
        Gdiplus.Image** result = _Val;
        return result;
    }
    /// <summary>
    /// Copies [_First, _Last) into raw storage at _Ptr and returns the new end.
    /// </summary>
    internal static unsafe Gdiplus.Image** ajg(std.bo* vector, Gdiplus.Image** _First, Gdiplus.Image** _Last, Gdiplus.Image** _Ptr)
    {
        Gdiplus.Image** end = ajp(_First, _Last, _Ptr, (std.bq*)((nint)(void*)vector + 12));
        return end;
    }
    internal static unsafe Gdiplus.Image** ajh(Gdiplus.Image** _Val)
    {
        Gdiplus.Image** result = _Val;
        return result;
    }
    /// <summary>
    /// Fills [_First, _Last) with the single value *_Val.
    /// </summary>
    internal static unsafe void aji(Gdiplus.Image** _First, Gdiplus.Image** _Last, Gdiplus.Image** _Val)
    {
        ajr(ajq(_First), ajq(_Last), _Val);
    }
    /// <summary>
    /// Forwards to the tagged backward-copy overload, where _Dest is the end of the destination
    /// rather than its start.
    /// </summary>
    internal static unsafe Gdiplus.Image** ajj(Gdiplus.Image** _First, Gdiplus.Image** _Last, Gdiplus.Image** _Dest)
    {
        Gdiplus.Image** result;
        std._Scalar_ptr_iterator_tag tag = ajo(_First, _Dest);
        result = ajj(_First, _Last, _Dest, tag);
        return result;
    }
    internal static unsafe void ajk(Gdiplus.Image** _First, Gdiplus.Image** _Last, std.bq* _Al)
    {
        std._Scalar_ptr_iterator_tag tag = ajo(_First, _Last);
        ajk(_First, _Last, _Al, tag);
    }
    /// <summary>
    /// Fills _Count slots at _First with *_Pval, going through ajt to ajv. The category argument
    /// from ajs is always null and goes unused.
    /// </summary>
    internal static unsafe void ajl(Gdiplus.Image** _First, uint _Count, Gdiplus.Image** _Pval, std.bq* _Al)
    {
        std._Scalar_ptr_iterator_tag tag = ajo(_First, _First);
        ajt(_First, _Count, _Pval, _Al, ajs(_First), tag);
    }
    /// <summary>
    /// Returns a default tag. Its only use is to choose the pointer-copy overloads.
    /// </summary>
    internal static unsafe std._Scalar_ptr_iterator_tag ajo(Gdiplus.Image** first, Gdiplus.Image** second)
    {
        std._Scalar_ptr_iterator_tag tag = default(std._Scalar_ptr_iterator_tag);
        return tag;
    }
    /// <summary>
    /// Copies (_Last - _First) / 4 pointers to _Dest with memmove, so overlapping ranges are
    /// allowed. Returns _Dest plus the bytes copied. For 3 elements and _Dest 0x2000, the result is
    /// 0x200C.
    /// </summary>
    internal static unsafe Gdiplus.Image** aje(Gdiplus.Image** _First, Gdiplus.Image** _Last, Gdiplus.Image** _Dest, std._Scalar_ptr_iterator_tag tag)
    {
        int count = (int)((nint)(void*)_Last - (nint)(void*)_First >> 2);
        memmove((void*)_Dest, (void*)_First, (uint)(count * 4));
        Gdiplus.Image** end = (Gdiplus.Image**)((nint)(void*)_Dest + count * 4);
        return end;
    }
    internal static unsafe Gdiplus.Image** ajp(Gdiplus.Image** _First, Gdiplus.Image** _Last, Gdiplus.Image** _Dest, std.bq* _Al)
    {
        Gdiplus.Image** result;
        std._Scalar_ptr_iterator_tag tag = ajo(_First, _Dest);
        result = aju(_First, _Last, _Dest, _Al, ajs(_First), tag);
        return result;
    }
    internal static unsafe Gdiplus.Image** ajq(Gdiplus.Image** _Src)
    {
        Gdiplus.Image** result = _Src;
        return result;
    }
    /// <summary>
    /// Writes *_Val into each slot until _First reaches _Last. An empty range writes nothing.
    /// </summary>
    internal static unsafe void ajr(Gdiplus.Image** _First, Gdiplus.Image** _Last, Gdiplus.Image** _Val)
    {
        while (_First != _Last)
        {
            *(int*)_First = *(int*)_Val;
            _First = (Gdiplus.Image**)((nint)(void*)_First + 4);
        }
    }
    /// <summary>
    /// Backward copy: _Dest marks the end of the target. For 3 elements and _Dest 0x2010, the data
    /// goes to 0x2004 through 0x200F, and 0x2004 is returned as the new start.
    /// </summary>
    internal static unsafe Gdiplus.Image** ajj(Gdiplus.Image** _First, Gdiplus.Image** _Last, Gdiplus.Image** _Dest, std._Scalar_ptr_iterator_tag tag)
    {
        int count = (int)((nint)(void*)_Last - (nint)(void*)_First >> 2);
        memmove((void*)((nint)(void*)_Dest - count * 4), (void*)_First, (uint)(count * 4));
        Gdiplus.Image** begin = (Gdiplus.Image**)((nint)(void*)_Dest - count * 4);
        return begin;
    }
    /// <summary>
    /// Destroying pointer elements needs no work, so this does nothing.
    /// </summary>
    internal static unsafe void ajk(Gdiplus.Image** _First, Gdiplus.Image** _Last, std.bq* _Al, std._Scalar_ptr_iterator_tag tag)
    {
    }
    internal static unsafe Gdiplus.Image** ajs(Gdiplus.Image** first)
    {
        Gdiplus.Image** result = null;
        return result;
    }
    /// <summary>
    /// The allocator, category and tag arguments are not used; only the fill in ajv does work.
    /// </summary>
    internal static unsafe void ajt(Gdiplus.Image** _First, uint _Count, Gdiplus.Image** _Pval, std.bq* allocator, Gdiplus.Image** category, std._Scalar_ptr_iterator_tag tag)
    {
        ajv(_First, _Count, _Pval);
    }
    /// <summary>
    /// Same count arithmetic as aje. The end address is built from memmove's return value, which is
    /// the destination pointer.
    /// </summary>
    internal static unsafe Gdiplus.Image** aju(Gdiplus.Image** _First, Gdiplus.Image** _Last, Gdiplus.Image** _Dest, std.bq* allocator, Gdiplus.Image** category, std._Scalar_ptr_iterator_tag tag)
    {
        uint count = (uint)(int)((nint)(void*)_Last - (nint)(void*)_First >> 2);
        Gdiplus.Image** end = (Gdiplus.Image**)((nint)(void*)memmove((void*)_Dest, (void*)_First, count * 4u) + (int)(count * 4u));
        return end;
    }
    /// <summary>
    /// Writes *_Val into _Count consecutive slots. A count of 0 leaves memory untouched.
    /// </summary>
    internal static unsafe void ajv(Gdiplus.Image** _Dest, uint _Count, Gdiplus.Image** _Val)
    {
        while (0u < _Count)
        {
            *(int*)_Dest = *(int*)_Val;
            _Count = _Count - 1u;
            _Dest = (Gdiplus.Image**)((nint)(void*)_Dest + 4);
        }
    }
    /// <summary>
    /// Always returns false, whatever the control.
    /// </summary>
    internal static unsafe bool ajw(CTranslucentControl* control)
    {
        bool result = false;
        return result;
    }
    internal static unsafe void ajz(std._Iterator_base0* iterator, void* container)
    {
    }
    internal static unsafe void* aka(uint nSize)
    {
        void* memory = @new(nSize);
        return memory;
    }
    /// <summary>
    /// Unwraps each GDI+ wrapper to its native handle, with a null wrapper becoming a null handle.
    /// The native brush sits at offset 4, the format and font at offset 0. It then draws through
    /// GdipDrawString on the graphics handle at offset 0.
    /// </summary>
    internal static unsafe Gdiplus.Status akb(Gdiplus.Graphics* graphics, char* @string, int length, Gdiplus.Font* font, Gdiplus.RectF* layoutRect, Gdiplus.StringFormat* stringFormat, Gdiplus.Brush* brush)
    {
        Gdiplus.GpFont* nativeFont;
        Gdiplus.GpStringFormat* nativeFormat;
        Gdiplus.GpBrush* nativeBrush;
        if (brush != null)
        {
            nativeBrush = *(Gdiplus.GpBrush**)((nint)(void*)brush + 4);
        }
        else
        {
            nativeBrush = null;
        }
        if (stringFormat != null)
        {
            nativeFormat = *(Gdiplus.GpStringFormat**)((nint)(void*)stringFormat + 0);
        }
        else
        {
            nativeFormat = null;
        }
        if (font != null)
        {
            nativeFont = *(Gdiplus.GpFont**)((nint)(void*)font + 0);
        }
        else
        {
            nativeFont = null;
        }
        // akc records a failed status on the graphics object and returns it unchanged.
        Gdiplus.Status status = akc(graphics, GdipDrawString(*(int*)graphics, @string, length, nativeFont, layoutRect, nativeFormat, nativeBrush));
        return status;
    }
    /// <summary>
    /// Stores a non-Ok status at offset 4 of the Graphics wrapper and returns it. On Ok the stored
    /// value is left alone, so the last error survives later successful calls.
    /// </summary>
    internal static unsafe Gdiplus.Status akc(Gdiplus.Graphics* graphics, Gdiplus.Status status)
    {
        Gdiplus.Status result;
        if (status != Gdiplus.Status.Ok)
        {
            *(int*)((nint)(void*)graphics + 4) = (int)status;
            result = status;
        }
        else
        {
            result = status;
        }
        return result;
    }
    /// <summary>
    /// Draws the image scaled into the float rectangle. The native image handle is read from offset
    /// 4 of the wrapper, and a null image passes a null handle.
    /// </summary>
    internal static unsafe Gdiplus.Status akd(Gdiplus.Graphics* graphics, Gdiplus.Image* image, float x, float y, float width, float height)
    {
        Gdiplus.GpImage* nativeImage;
        if (image != null)
        {
            nativeImage = *(Gdiplus.GpImage**)((nint)(void*)image + 4);
        }
        else
        {
            nativeImage = null;
        }
        Gdiplus.Status status = akc(graphics, GdipDrawImageRect(*(int*)graphics, nativeImage, x, y, width, height));
        return status;
    }
    /// <summary>
    /// Unpacks a RectF stored as X, Y, Width, Height at offsets 0, 4, 8 and 12, then calls the
    /// float overload.
    /// </summary>
    internal static unsafe Gdiplus.Status akd(Gdiplus.Graphics* graphics, Gdiplus.Image* image, Gdiplus.RectF* rect)
    {
        Gdiplus.Status status = akd(graphics, image, *(float*)rect, *(float*)((nint)(void*)rect + 4), *(float*)((nint)(void*)rect + 8), *(float*)((nint)(void*)rect + 12));
        return status;
    }
    /// <summary>
    /// Width is right minus left. A rect of left 10, top 20, right 110, bottom 70 gives width 100,
    /// and akf gives height 50.
    /// </summary>
    internal static unsafe int ake(CRect* rect)
    {
        int width = *(int*)((nint)(void*)rect + 8) - *(int*)((nint)(void*)rect + 0);
        return width;
    }
    internal static unsafe int akf(CRect* rect)
    {
        int height = *(int*)((nint)(void*)rect + 12) - *(int*)((nint)(void*)rect + 4);
        return height;
    }
    /// <summary>
    /// Fills the four RectF fields in order and returns rect, so the call can be nested.
    /// </summary>
    internal static unsafe Gdiplus.RectF *akg(Gdiplus.RectF* rect, float x, float y, float width, float height)
    {
        *(float*)((nint)(void*)rect + 0) = x;
        *(float*)((nint)(void*)rect + 4) = y;
        *(float*)((nint)(void*)rect + 8) = width;
        *(float*)((nint)(void*)rect + 12) = height;
        return rect;
    }
    /// <summary>
    /// Reads the window's bounding rectangle through GetWindowRect. akj reads the client area
    /// instead.
    /// </summary>
    internal static unsafe void akh(CWnd* window, tagRECT* lpRect)
    {
        GetWindowRect(*(int*)((nint)(void*)window + 32), lpRect);
    }
    /// <summary>
    /// Sets all four CRect fields to zero.
    /// </summary>
    internal static unsafe CRect *aki(CRect* rect)
    {
        *(int*)((nint)(void*)rect + 0) = 0;
        *(int*)((nint)(void*)rect + 4) = 0;
        *(int*)((nint)(void*)rect + 8) = 0;
        *(int*)((nint)(void*)rect + 12) = 0;
        return rect;
    }
    internal static unsafe void akj(CWnd* window, tagRECT* lpRect)
    {
        GetClientRect(*(int*)((nint)(void*)window + 32), lpRect);
    }
    /// <summary>
    /// Captures the mouse for this window. The return value is the window that held capture before,
    /// converted through bds.
    /// </summary>
    internal static unsafe CWnd* akk(CWnd* window)
    {
        CWnd* previous = bds(SetCapture(*(int*)((nint)(void*)window + 32)));
        return previous;
    }
    /// <summary>
    /// Ignores the flags and point and hands the event to bek. amh and ami do the same.
    /// </summary>
    internal static unsafe void akl(CWnd* window, uint nFlags, CPoint point)
    {
        bek(window);
    }
    /// <summary>
    /// Records a non-Ok status at offset 8 of the Image wrapper. An Ok status leaves the earlier
    /// stored value in place.
    /// </summary>
    internal static unsafe Gdiplus.Status ako(Gdiplus.Image* image, Gdiplus.Status status)
    {
        Gdiplus.Status result;
        if (status != Gdiplus.Status.Ok)
        {
            *(int*)((nint)(void*)image + 8) = (int)status;
            result = status;
        }
        else
        {
            result = status;
        }
        return result;
    }
    /// <summary>
    /// Stores the native image pointer at offset 4, the slot that akd reads back.
    /// </summary>
    internal static unsafe void akp(Gdiplus.Image* image, Gdiplus.GpImage* nativeImage)
    {
        *(int*)((nint)(void*)image + 4) = (int)nativeImage;
    }
    /// <summary>
    /// Deletes the native font whose handle sits at offset 0.
    /// </summary>
    internal static unsafe void akt(Gdiplus.Font* font)
    {
        GdipDeleteFont(*(int*)((nint)(void*)font + 0));
    }
    /// <summary>
    /// Sets the vertical line alignment of the format. akw sets the horizontal alignment, and both
    /// report failures through akv.
    /// </summary>
    internal static unsafe Gdiplus.Status aku(Gdiplus.StringFormat* format, Gdiplus.StringAlignment align)
    {
        Gdiplus.Status result = akv(format, GdipSetStringFormatLineAlign(*(int*)format, align));
        return result;
    }
    /// <summary>
    /// Keeps a failing status at offset 4 of the StringFormat wrapper. Ok returns without writing
    /// anything.
    /// </summary>
    internal static unsafe Gdiplus.Status akv(Gdiplus.StringFormat* format, Gdiplus.Status newStatus)
    {
        Gdiplus.Status result;
        if (newStatus == Gdiplus.Status.Ok)
        {
            result = Gdiplus.Status.Ok;
        }
        else
        {
            *(int*)((nint)(void*)format + 4) = (int)newStatus;
            result = newStatus;
        }
        return result;
    }
    internal static unsafe Gdiplus.Status akw(Gdiplus.StringFormat* format, Gdiplus.StringAlignment align)
    {
        Gdiplus.Status result = akv(format, GdipSetStringFormatAlign(*(int*)format, align));
        return result;
    }
    /// <summary>
    /// Packs the channels as alpha, red, green and blue from the high byte down. For (255, 0x12,
    /// 0x34, 0x56) the result is 0xFF123456.
    /// </summary>
    internal static uint akx(byte alpha, byte red, byte green, byte blue)
    {
        uint argb = blue + ((uint)green << 8) + ((uint)red << 16) + ((uint)alpha << 24);
        return argb;
    }
    /// <summary>
    /// Builds a fully opaque colour by fixing alpha at 255, then stores the packed value as the
    /// colour's only field.
    /// </summary>
    internal static unsafe Gdiplus.Color* aky(Gdiplus.Color* color, byte red, byte green, byte blue)
    {
        *(int*)((nint)(void*)color + 0) = (int)akx((byte)255, red, green, blue);
        return color;
    }
    /// <summary>
    /// Cleans up the solid brush through the base-brush routine alf.
    /// </summary>
    internal static unsafe void ala(Gdiplus.SolidBrush* brush)
    {
        alf((Gdiplus.Brush*)brush);
    }
    /// <summary>
    /// Same status recording as akc, using offset 8 of the Brush wrapper.
    /// </summary>
    internal static unsafe Gdiplus.Status alc(Gdiplus.Brush* brush, Gdiplus.Status status)
    {
        Gdiplus.Status result;
        if (status != Gdiplus.Status.Ok)
        {
            *(int*)((nint)(void*)brush + 8) = (int)status;
            result = status;
        }
        else
        {
            result = status;
        }
        return result;
    }
    /// <summary>
    /// GDI+ memory helpers. ald allocates with GdipAlloc, and both ale and alg free with GdipFree.
    /// </summary>
    internal static unsafe void *ald(uint in_size)
    {
        void *memory = GdipAlloc(in_size);
        return memory;
    }
    internal static unsafe void ale(void* in_pVoid)
    {
        GdipFree(in_pVoid);
    }
    internal static unsafe void alg(void* in_pVoid)
    {
        GdipFree(in_pVoid);
    }
    internal static unsafe uint alj(Gdiplus.Color* color)
    {
        uint argb = (uint)(*(int*)((nint)(void*)color + 0));
        return argb;
    }
    /// <summary>
    /// Stores the native brush at offset 4, the slot akb reads when drawing.
    /// </summary>
    internal static unsafe void alk(Gdiplus.Brush* brush, Gdiplus.GpBrush* nativeBrush)
    {
        *(int*)((nint)(void*)brush + 4) = (int)nativeBrush;
    }
    /// <summary>
    /// Clears the native slot before creating, so it holds null if creation fails. The creation
    /// status is stored at offset 4, where alo can read it.
    /// </summary>
    internal static unsafe Gdiplus.FontFamily* alm(Gdiplus.FontFamily* family, char* name, Gdiplus.FontCollection* fontCollection)
    {
        *(int*)((nint)(void*)family + 0) = 0;
        Gdiplus.GpFontCollection* nativeCollection;
        if (fontCollection != null)
        {
            nativeCollection = *(Gdiplus.GpFontCollection**)((nint)(void*)fontCollection + 4);
        }
        else
        {
            nativeCollection = null;
        }
        *(int*)((nint)(void*)family + 4) = (int)GdipCreateFontFamilyFromName(name, nativeCollection, (Gdiplus.GpFontFamily**)family);
        return family;
    }
    internal static unsafe void aln(Gdiplus.FontFamily* family)
    {
        GdipDeleteFontFamily(*(int*)((nint)(void*)family + 0));
    }
    /// <summary>
    /// Returns the stored status and resets it to 0, so each error is reported only once.
    /// </summary>
    internal static unsafe Gdiplus.Status alo(Gdiplus.FontFamily* family)
    {
        Gdiplus.Status lastStatus = (Gdiplus.Status)(*(int*)((nint)(void*)family + 4));
        *(int*)((nint)(void*)family + 4) = 0;
        Gdiplus.Status result = lastStatus;
        return result;
    }
    internal static unsafe void alr(Gdiplus.StringFormat* format)
    {
        GdipDeleteStringFormat(*(int*)((nint)(void*)format + 0));
    }
    /// <summary>
    /// Works like alm: the handle slot is cleared, then filled by GdipCreateStringFormat, and the
    /// creation status is stored at offset 4.
    /// </summary>
    internal static unsafe Gdiplus.StringFormat* als(Gdiplus.StringFormat* format, int formatFlags, ushort language)
    {
        *(int*)((nint)(void*)format + 0) = 0;
        *(int*)((nint)(void*)format + 4) = (int)GdipCreateStringFormat(formatFlags, language, (Gdiplus.GpStringFormat**)format);
        return format;
    }
    internal static unsafe CRuntimeClass *alt()
    {
        CRuntimeClass *runtimeClass = aul();
        return runtimeClass;
    }
    internal static unsafe AFX_MSGMAP* ama(CTranslucentControl* control)
    {
        AFX_MSGMAP* messageMap = amb();
        return messageMap;
    }
    /// <summary>
    /// Forwards the mouse event to akl as a plain CWnd.
    /// </summary>
    internal static unsafe void amc(CTranslucentControl* control, uint nFlags, CPoint point)
    {
        akl((CWnd*)control, nFlags, point);
    }
    /// <summary>
    /// amd and ame both ignore their parameters and return 0.
    /// </summary>
    internal static unsafe int amd(CTranslucentControl* control, uint wParam, int lParam)
    {
        int result = 0;
        return result;
    }
    internal static unsafe int ame(CTranslucentControl* control, uint wParam, int lParam)
    {
        int result = 0;
        return result;
    }
    internal static unsafe void amg(CTranslucentControl* control, uint nFlags, CPoint point)
    {
        amh((CWnd*)control, nFlags, point);
    }
    internal static unsafe void amh(CWnd* window, uint nFlags, CPoint point)
    {
        bek(window);
    }
    internal static unsafe void ami(CWnd* window, uint nFlags, CPoint point)
    {
        bek(window);
    }
    internal static unsafe void amj(CTranslucentDialog* dialog, uint param)
    {
    }
    internal static unsafe AFX_MSGMAP* amo(CTranslucentDialog* dialog)
    {
        AFX_MSGMAP* messageMap = amp();
        return messageMap;
    }
    internal static unsafe void amq(CTranslucentDialog* dialog)
    {
    }
    internal static unsafe void amr(CTranslucentDialog* dialog)
    {
    }
    /// <summary>
    /// Turns the handle into the dialog object through bds, then calls amv. The ID, pointer and
    /// time arguments are not used.
    /// </summary>
    internal static unsafe void Appear(HWND__* hWnd, uint nID, uint ptr, uint dwTime)
    {
        CTranslucentDialog* dialog = (CTranslucentDialog*)bds(hWnd);
        amv(dialog);
    }
    /// <summary>
    /// Returns 1 without using pDC.
    /// </summary>
    internal static unsafe int amw(CTranslucentDialog* dialog, CDC* pDC)
    {
        int result = 1;
        return result;
    }
    /// <summary>
    /// Records the current tick count at offset 164 before moving the window. anc later measures
    /// elapsed time from this stamp.
    /// </summary>
    internal static unsafe void amx(CTranslucentDialog* dialog, int x, int y)
    {
        *(int*)((nint)(void*)dialog + 164) = (int)GetTickCount();
        apg((CWnd*)dialog, x, y);
    }
    internal static unsafe void amy(CTranslucentDialog* dialog, uint nType, int cx, int cy)
    {
        apf((CWnd*)dialog, nType, cx, cy);
    }
    /// <summary>
    /// When the flag at offset 168 is set, a press anywhere on the dialog starts a system move of
    /// the window. The event is then passed on to ami as well.
    /// </summary>
    internal static unsafe void anb(CTranslucentDialog* dialog, uint nFlags, CPoint point)
    {
        if (*(byte*)((nint)(void*)dialog + 168) != 0)
        {
            SendMessage(ahe((CWnd*)dialog), WmSysCommand, ScDragMove, 0);
        }
        ami((CWnd*)dialog, nFlags, point);
    }
    /// <summary>
    /// callbackBase points 148 bytes into the dialog, so subtracting 148 recovers the dialog
    /// itself. ana is called only when the flag at 170 is clear and the tick count has changed
    /// since the stamp set in amx.
    /// </summary>
    internal static unsafe void anc(CTranslucentDialog* callbackBase, CTranslucentWnd* translucentWnd)
    {
        // The unsigned subtraction keeps working when GetTickCount wraps around. The comparison
        // with 0 means any nonzero difference passes.
        if (*(byte*)((nint)(void*)callbackBase - 148 + 170) == 0 && (uint)((int)GetTickCount() - *(int*)((nint)(void*)callbackBase - 148 + 164)) > 0u)
        {
            ana((CTranslucentDialog*)((nint)(void*)callbackBase - 148), 0);
        }
    }
    /// <summary>
    /// Begin iterator: the node after the sentinel head. The head pointer is the list's first word.
    /// </summary>
    internal static unsafe std.cg* anh(std.cj* list, std.cg* iterator)
    {
        aoc(iterator, *anu(*(std.cm._Node**)list), (std.cl*)list);
        std.cg* result = iterator;
        return result;
    }
    /// <summary>
    /// End iterator: the sentinel head itself.
    /// </summary>
    internal static unsafe std.cg* ani(std.cj* list, std.cg* iterator)
    {
        aoc(iterator, *(std.cm._Node**)list, (std.cl*)list);
        std.cg* result = iterator;
        return result;
    }
    /// <summary>
    /// Resets iterator to a null node.
    /// </summary>
    internal static unsafe std.ch* anl(std.ch* iterator)
    {
        aoa((std.co*)iterator);
        return iterator;
    }
    /// <summary>
    /// Returns the address of the value stored in the iterator's node, at node offset 8.
    /// </summary>
    internal static unsafe CTranslucentControl** anm(std.ch* iterator)
    {
        CTranslucentControl** value = anw(*(std.cm._Node**)iterator);
        return value;
    }
    /// <summary>
    /// Advances to the next node by following the link at node offset 0.
    /// </summary>
    internal static unsafe std.ch* ann(std.ch* iterator)
    {
        *(std.cm._Node**)iterator = *anu(*(std.cm._Node**)iterator);
        std.ch* result = iterator;
        return result;
    }
    internal static unsafe bool ano(std.ch* left, std.ch* _Right)
    {
        int differs;
        if (!anz(left, _Right))
        {
            differs = 1;
        }
        else
        {
            differs = 0;
        }
        bool result = differs != 0;
        return result;
    }
    /// <summary>
    /// Removes every element through aod.
    /// </summary>
    internal static unsafe void anr(std.cj* list)
    {
        aod(list);
    }
    /// <summary>
    /// Frees the sentinel head node. It must run only after the list has been emptied.
    /// </summary>
    internal static unsafe void ant(std.cl* list)
    {
        any((std.cn*)((nint)(void*)list + 8), *(std.cm._Node**)list, 1u);
    }
    /// <summary>
    /// Node layout: next link at offset 0, previous link at offset 4, value at offset 8. anu, anv
    /// and anw return the addresses of these fields.
    /// </summary>
    internal static unsafe std.cm._Node** anu(std.cm._Node* _Pnode)
    {
        std.cm._Node** next = (std.cm._Node**)_Pnode;
        return next;
    }
    internal static unsafe std.cm._Node** anv(std.cm._Node* _Pnode)
    {
        std.cm._Node** previous = (std.cm._Node**)((nint)(void*)_Pnode + 4);
        return previous;
    }
    internal static unsafe CTranslucentControl** anw(std.cm._Node* _Pnode)
    {
        CTranslucentControl** value = (CTranslucentControl**)((nint)(void*)_Pnode + 8);
        return value;
    }
    internal static unsafe std.ck* anx(std.ck* allocator)
    {
        return allocator;
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe std.ck* anx(std.ck* allocator, std.ck* other)
    {
        return allocator;
    }
    internal static unsafe void any(std.cn* allocator, std.cm._Node* _Ptr, uint count)
    {
        delete((void*)_Ptr);
    }
    /// <summary>
    /// Two list iterators are equal when they hold the same node pointer.
    /// </summary>
    internal static unsafe bool anz(std.ch* left, std.ch* _Right)
    {
        int equal;
        if (*(int*)left == *(int*)_Right)
        {
            equal = 1;
        }
        else
        {
            equal = 0;
        }
        bool result = equal != 0;
        return result;
    }
    internal static unsafe std.co* aoa(std.co* iterator)
    {
        *(int*)iterator = 0;
        return iterator;
    }
    internal static unsafe std.cm._Node* aob(std.co* iterator)
    {
        std.cm._Node* node = *(std.cm._Node**)iterator;
        return node;
    }
    internal static unsafe std.cg* aoc(std.cg* iterator, std.cm._Node* _Pnode, std.cl* _Plist)
    {
        anl((std.ch*)iterator, _Pnode, _Plist);
        return iterator;
    }
    /// <summary>
    /// Empties the list. The sentinel is first relinked to itself and the size at offset 4 set to
    /// 0, so the list is valid before any node is freed.
    /// </summary>
    internal static unsafe void aod(std.cj* list)
    {
        std.cm._Node* head = *(std.cm._Node**)list;
        std.cm._Node* node = *anu(head);
        *anu(head) = head;
        *anv(head) = head;
        *(int*)((nint)(void*)list + 4) = 0;
        // next is read before the node is destroyed and freed, because the link lives inside the
        // freed memory. An empty list skips the loop, since the first node is the head.
        while (node != head)
        {
            std.cm._Node* next = *anu(node);
            aok((std.cn*)((nint)(void*)list + 8), node);
            any((std.cn*)((nint)(void*)list + 8), node, 1u);
            node = next;
        }
    }
    /// <summary>
    /// Initializes both allocator slots, at offsets 8 and 9, from _Al. Neither copy stores any
    /// state.
    /// </summary>
    internal static unsafe std.cm* aog(std.cm* list, std.ck* _Al)
    {
        aon((std.cn*)((nint)(void*)list + 8), _Al);
        anx((std.ck*)((nint)(void*)list + 9), _Al);
        return list;
    }
    /// <summary>
    /// Allocates _Count nodes through aoo.
    /// </summary>
    internal static unsafe std.cm._Node* aoh(std.cn* allocator, uint _Count)
    {
        std.cm._Node* node = aoo(_Count, 0);
        return node;
    }
    internal static unsafe std.ch* anl(std.ch* iterator, std.cm._Node* _Pnode, std.cl* _Plist)
    {
        aoa((std.co*)iterator, _Pnode, _Plist);
        return iterator;
    }
    /// <summary>
    /// Maximum list size, 1073741823, from the allocator at offset 9.
    /// </summary>
    internal static unsafe uint aoi(std.cj* list)
    {
        uint maximum = aoj((std.ck*)((nint)(void*)list + 9));
        return maximum;
    }
    /// <summary>
    /// Stores the node pointer, then registers the owner through ajz, which does nothing.
    /// </summary>
    internal static unsafe std.co* aoa(std.co* iterator, std.cm._Node* _Pnode, std.cl* _Plist)
    {
        *(std.cm._Node**)iterator = _Pnode;
        ajz((std._Iterator_base0*)iterator, (void*)_Plist);
        return iterator;
    }
    internal static unsafe uint aoj(std.ck* allocator)
    {
        uint maximum = 1073741823u;
        uint count;
        if (0u < maximum)
        {
            count = maximum;
        }
        else
        {
            count = 1u;
        }
        uint result = count;
        return result;
    }
    /// <summary>
    /// Destroys the node's contents through aoq and aot, which do nothing, so freeing is left to
    /// any.
    /// </summary>
    internal static unsafe void aok(std.cn* _Alval, std.cm._Node* _Pdest)
    {
        aoq(_Alval, _Pdest);
    }
    internal static unsafe CTranslucentControl** aol(CTranslucentControl** _Val)
    {
        CTranslucentControl** result = _Val;
        return result;
    }
    /// <summary>
    /// Constructs the value at _Pdest from *_Src through aos.
    /// </summary>
    internal static unsafe void aom(std.ck* _Alval, CTranslucentControl** _Pdest, CTranslucentControl** _Src)
    {
        aop(_Alval, _Pdest, aor(_Src));
    }
    internal static unsafe std.cn* aon(std.cn* allocator, std.ck* other)
    {
        return allocator;
    }
    internal static unsafe void aop(std.ck* allocator, CTranslucentControl** _Ptr, CTranslucentControl** _Val)
    {
        aos(_Ptr, _Val);
    }
    internal static unsafe void aoq(std.cn* allocator, std.cm._Node* _Ptr)
    {
        aot(_Ptr);
    }
    internal static unsafe CTranslucentControl** aor(CTranslucentControl** _Arg)
    {
        CTranslucentControl** result = _Arg;
        return result;
    }
    internal static unsafe void aot(std.cm._Node* _Ptr)
    {
    }
    internal static unsafe void delete(void* pointer, void* place)
    {
    }
    internal static unsafe void *@new(uint size, void *_Where)
    {
        void* result = _Where;
        return result;
    }
    /// <summary>
    /// Returns the device context to the graphics object, recording any failure through akc.
    /// </summary>
    internal static unsafe void aov(Gdiplus.Graphics* graphics, HDC__* hdc)
    {
        akc(graphics, GdipReleaseDC(*(int*)graphics, hdc));
    }
    internal static unsafe Gdiplus.Status aow(Gdiplus.Graphics* graphics, Gdiplus.TextRenderingHint newMode)
    {
        Gdiplus.Status result = akc(graphics, GdipSetTextRenderingHint(*(int*)graphics, newMode));
        return result;
    }
    /// <summary>
    /// Reads the flag at offset 137 of the translucent window.
    /// </summary>
    internal static unsafe bool aox(CTranslucentWnd* window)
    {
        bool result = *(byte*)((nint)(void*)window + 137) != 0;
        return result;
    }
    /// <summary>
    /// Integer overload of akd: draws the image into whole-pixel coordinates with
    /// GdipDrawImageRectI.
    /// </summary>
    internal static unsafe Gdiplus.Status akd(Gdiplus.Graphics* graphics, Gdiplus.Image* image, int x, int y, int width, int height)
    {
        Gdiplus.GpImage* nativeImage;
        if (image != null)
        {
            nativeImage = *(Gdiplus.GpImage**)((nint)(void*)image + 4);
        }
        else
        {
            nativeImage = null;
        }
        Gdiplus.Status status = akc(graphics, GdipDrawImageRectI(*(int*)graphics, nativeImage, x, y, width, height));
        return status;
    }
    /// <summary>
    /// Sets the anti-aliasing mode and records any failure on the graphics object.
    /// </summary>
    internal static unsafe Gdiplus.Status aoy(Gdiplus.Graphics* graphics, Gdiplus.SmoothingMode smoothingMode)
    {
        Gdiplus.Status result = akc(graphics, GdipSetSmoothingMode(*(int*)graphics, smoothingMode));
        return result;
    }
    /// <summary>
    /// Deletes the native graphics handle at offset 0. The wrapper must not be used for drawing
    /// afterwards.
    /// </summary>
    internal static unsafe void aoz(Gdiplus.Graphics* graphics)
    {
        GdipDeleteGraphics(*(int*)graphics);
    }
}
