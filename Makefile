# Builds the stand-ins in stubs/ with gcc into build/, then the program and its tests.
#   make test   builds everything and runs the tests under xvfb-run
#   make run    starts the program on $DISPLAY, or under xvfb-run where none is set
LIBDIR := $(CURDIR)/build
STUBS := $(LIBDIR)/FldPack.DLL $(LIBDIR)/VsamEx.dll $(LIBDIR)/Vsamex.dll
NUGET := $(or $(NUGET_PACKAGES),$(HOME)/.nuget/packages)
XUNIT := $(NUGET)/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
export LD_LIBRARY_PATH := $(LIBDIR)$(if $(LD_LIBRARY_PATH),:$(LD_LIBRARY_PATH))

.PHONY: all stubs test run
all: stubs
	dotnet build tests/NetApp01.Tests.vbproj

stubs: $(STUBS)

$(LIBDIR)/FldPack.DLL: stubs/FldPack.c
	mkdir -p $(LIBDIR)
	gcc -shared -fPIC -O2 -Wall -Wextra -o $@ $<

$(LIBDIR)/VsamEx.dll: stubs/VsamEx.c
	mkdir -p $(LIBDIR)
	gcc -shared -fPIC -O2 -Wall -Wextra -o $@ $< -lsqlite3

$(LIBDIR)/Vsamex.dll: $(LIBDIR)/VsamEx.dll
	ln -sf VsamEx.dll $@

test: all
	xvfb-run -a mono $(XUNIT) tests/bin/Debug/net48/NetApp01.Tests.dll -parallel none -noshadow

run: stubs
	dotnet build src/NetApp01.vbproj
	$(if $(DISPLAY),,xvfb-run -a) mono src/bin/Debug/net48/NetApp01.exe
