/* Stand-in for coredll.dll, the handheld's (Windows CE) system library, which this machine
   lacks. It holds only the five functions that Billable Buddy calls and does nothing in them:
   no other copy of the program is ever found, no sound is played, no soft keyboard is shown and
   no program is started. The build compiles it with gcc as libcoredll.so, where Mono finds
   "coredll.dll"; App.config maps the other name, "Coredll", to it. */

int FindWindow(const void *className, const void *windowName) { return 0; }

int SetForegroundWindow(int hwnd) { return 1; }

int PlaySoundW(const void *sound, void *module, int flags) { return 1; }

int SipShowIM(int status) { return 1; }

int CreateProcess(const void *imageName, const void *cmdLine, void *process, void *thread,
                  int inheritHandles, int create, void *environment, void *curDir,
                  void *startInfo, void *procInfo) { return 0; }
