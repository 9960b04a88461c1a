/* STAND-IN for advapi32.dll's LogonUser and DuplicateToken, a sign-in service that isn't
   rebuilt here: LogonUser succeeds for any existing local account, whatever the password, and
   hands its uid on as the token, which Mono's WindowsIdentity takes as a uid. */
#include <pwd.h>
#include <stdint.h>

int LogonUser(const char *user, const char *domain, const char *password, int logonType, int provider, intptr_t *token)
{
    struct passwd *pw = getpwnam(user);

    (void)domain; (void)password; (void)logonType; (void)provider;
    if (pw == 0)
        return 0;
    *token = (intptr_t)pw->pw_uid;
    return 1;
}

int DuplicateToken(intptr_t existing, int level, intptr_t *duplicate)
{
    (void)level;
    *duplicate = existing;
    return 1;
}
