/*
 * Gives each menu item its own bit, so several items combine into one value with bitwise OR.
 */
namespace Dorvevia.QTP.XmlEditor
{
    enum eMenuItems
    {
        mAddChild = 1,
        mAddSibling = 2,
        mEdit = 4,
        mAddValue = 8,
        mDelete = 16,
        mExport = 32,
        mImport = 64,
        mEditAsTex = 128,
        mCopy = 256,
        mPaste = 512,
        mCut = 1024,
        mDuplicate = 2048
    }
}
