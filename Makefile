# Builds the four parts, the native stand-ins of the devices, and runs the tests under Mono.
# The screens need a display: run under xvfb-run, or with DISPLAY set.
export MONO_IOMAP = all
OUT = bin/Debug/net48
XUNIT = $(shell dotnet nuget locals global-packages -l | sed 's/^[^/]*//')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
TESTS = 002_Obbetia/tests/$(OUT)/PrinterLibNet.Tests.dll 004_Obbetia/tests/$(OUT)/MCReadLibNet.Tests.dll \
  003_VDemoVBENG/tests/$(OUT)/VDemoVBENG.Tests.dll 001_VDemoCSENG/tests/$(OUT)/VDemoCSENG.Tests.dll
CS_HOME = /Program Files/VDemo_CS_ENG
STUBS = stubs/libPrinterLib.so stubs/libMCReadLib.so

build: $(STUBS)
	dotnet build VDemo.slnx

# The devices' drivers: small native stand-ins that Mono loads in their place.
stubs/lib%.so: stubs/%.c
	gcc -shared -fPIC -O2 -Wall -o $@ $<

test: build
	for t in $(TESTS); do mono $(XUNIT) $$t -parallel none -noshadow || exit 1; done

# PrinterLibNet's example; what it prints goes to PRINTERLIB_OUT, or to standard output.
printer-example: build
	mono 002_Obbetia/example/$(OUT)/PrinterLibNetExample.exe

# MCReadLibNet's example reads the card file named by MCREADLIB_CARD.
card-example: build
	mono 004_Obbetia/example/$(OUT)/MCReadLibNetExample.exe

run-vb: build
	cd 003_VDemoVBENG/src/$(OUT) && mono VDemo_VB_ENG.exe

# The C# program reads its files from \Program Files\VDemo_CS_ENG\lib\: install it there.
install-cs: build
	mkdir -p "$(CS_HOME)/lib"
	cp 001_VDemoCSENG/src/$(OUT)/*.exe 001_VDemoCSENG/src/$(OUT)/*.dll 001_VDemoCSENG/src/$(OUT)/*.so "$(CS_HOME)/"
	cp 003_VDemoVBENG/src/lib/* "$(CS_HOME)/lib/"

run-cs: install-cs
	cd "$(CS_HOME)" && mono VDemo_CS_ENG.exe

.PHONY: build test printer-example card-example run-vb install-cs run-cs
