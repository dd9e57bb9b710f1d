# Build, test and start of FlySwatter under Mono (see README.md).
OUT := src/bin/Release/net48
TESTOUT := tests/bin/Release/net48
RUNNER = $(shell dotnet nuget locals global-packages --list | sed "s/^global-packages: //")xunit.runner.console/2.9.3/tools/net48
APP := /FLYSWAT
TESTDIR := /FLYTEST
STUBENV = MONO_IOMAP=all LD_PRELOAD=$(1)/stubs/libshell.so PATH=$(1)/stubs:$$PATH
# mono under the program's name: Mono names another process by its executable, and PrevInstance
# looks for one named FlySwatter.
LAUNCHER = ln -f $$(readlink -f $$(command -v mono)) $(1)/FlySwatter 2>/dev/null || cp --remove-destination $$(readlink -f $$(command -v mono)) $(1)/FlySwatter

build:
	dotnet build tests/FlySwatter.Tests.vbproj -c Release
	mkdir -p $(OUT)/stubs $(OUT)/FLY/HELP
	gcc -shared -fPIC -O2 -o $(OUT)/libkernel32.so stubs/kernel32/kernel32.c
	gcc -shared -fPIC -O2 -o $(OUT)/stubs/libshell.so stubs/shell/shell.c -ldl
	cp stubs/shell/netsh stubs/shell/textview $(OUT)/stubs/
	cd src/Help && chmcmd manual.hhp && mv ハエたたき.chm ../../$(OUT)/FLY/HELP/

test: build
	rm -rf $(TESTDIR) && mkdir -p $(TESTDIR)/HOME
	cp -r $(OUT)/. $(TESTOUT)/. $(RUNNER)/. $(TESTDIR)/
	$(call LAUNCHER,$(TESTDIR))
	cd $(TESTDIR) && HOME=$(TESTDIR)/HOME NETSH_RULES=$(TESTDIR)/netsh.rules $(call STUBENV,$(TESTDIR)) \
		mono xunit.console.exe FlySwatter.Tests.dll -noshadow -parallel none

# The files are replaced, not written into: a copy already running keeps the ones it has loaded.
run: build
	mkdir -p $(APP) && cp -r --remove-destination $(OUT)/. $(APP)/
	$(call LAUNCHER,$(APP))
	cd $(APP) && $(call STUBENV,$(APP)) ./FlySwatter FlySwatter.exe

.PHONY: build test run
