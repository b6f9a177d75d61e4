# Builds the four parts, the native stand-ins of the devices, and runs the tests under Mono.
# The screens need a display: run under xvfb-run, or with DISPLAY set.
export MONO_IOMAP = all
OUT = bin/Debug/net48
XUNIT = $(shell dotnet nuget locals global-packages -l | sed 's/^[^/]*//')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
TESTS = 003_VDemoVBENG/tests/$(OUT)/VDemoVBENG.Tests.dll 001_VDemoCSENG/tests/$(OUT)/VDemoCSENG.Tests.dll
CS_HOME = /Program Files/VDemo_CS_ENG

build:
	dotnet build VDemo.slnx

test: build
	for t in $(TESTS); do mono $(XUNIT) $$t -parallel none || exit 1; done

run-vb: build
	cd 003_VDemoVBENG/src/$(OUT) && mono VDemo_VB_ENG.exe

# The C# program reads its files from \Program Files\VDemo_CS_ENG\lib\: install it there.
install-cs: build
	mkdir -p "$(CS_HOME)/lib"
	cp 001_VDemoCSENG/src/$(OUT)/*.exe 001_VDemoCSENG/src/$(OUT)/*.dll "$(CS_HOME)/"
	cp 003_VDemoVBENG/src/lib/* "$(CS_HOME)/lib/"

run-cs: install-cs
	cd "$(CS_HOME)" && mono VDemo_CS_ENG.exe

.PHONY: build test run-vb install-cs run-cs
