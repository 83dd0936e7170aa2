# Builds the program, the tests and the stand-ins in stubs/ (see README.md).
STUBS = $(CURDIR)/stubs/bin
EXE = src/bin/Debug/net48/Spotify2Skype.exe
export LD_LIBRARY_PATH := $(STUBS):$(LD_LIBRARY_PATH)
export PATH := $(STUBS):$(PATH)
export SPOTIFY_DIR := $(STUBS)

.PHONY: all test run
all: $(STUBS)/libkernel32.so $(STUBS)/libuser32.so $(STUBS)/spotify.exe $(STUBS)/Skype
	dotnet build tests

$(STUBS)/lib%.so: stubs/win32.c
	mkdir -p $(STUBS)
	gcc -shared -fPIC -o $@ $< -lX11

$(STUBS)/spotify.exe: stubs/spotify.c
	mkdir -p $(STUBS)
	gcc -o $@ $< -lX11

# The Skype client stand-in's runtime: Mono names a process by its executable, so Skype.exe
# runs under this copy of Mono to make a process named Skype.
$(STUBS)/Skype:
	mkdir -p $(STUBS)
	cp "$$(readlink -f "$$(command -v mono)")" $@

# Minimizing needs a window manager that keeps _NET_WM_STATE, as a desktop's does: jwm.
test: all
	jwm & wm=$$!; sleep 1; dotnet test tests --no-build; status=$$?; kill $$wm; exit $$status

# Spotify's install folder, the default value of HKEY_CURRENT_USER\Software\Spotify, is the stand-in's.
run: all
	csharp -e 'Microsoft.Win32.Registry.SetValue(@"HKEY_CURRENT_USER\Software\Spotify", "", "$(STUBS)");'
	mono $(EXE)
