/* Stands in for user32's LockWindowUpdate, which Mono lacks (008 frmOpenFileAndFolderDialog).
   Mapped to by 008's bdfile2list.dll.config; built by bdfile2list.vbproj. Nothing to lock: reports success. */
int LockWindowUpdate(void *hWnd) { return 1; }
