/* STAND-IN for user32.dll's LockWindowUpdate: there is no window to lock here, so it answers
   success. */
int LockWindowUpdate(int hwndLock)
{
    (void)hwndLock;
    return 1;
}
