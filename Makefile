# make: builds everything, stubs/ included. make test: builds, then runs the tests under Xvfb.
# make run: starts the program (under xvfb-run where there is no display). make example: runs
# the library's example. The driver and the image library are the stand-ins from stubs/.
export LD_LIBRARY_PATH := $(CURDIR)/stubs$(if $(LD_LIBRARY_PATH),:$(LD_LIBRARY_PATH))
NUGET_PACKAGES ?= $(HOME)/.nuget/packages
XUNIT = $(NUGET_PACKAGES)/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
APP = WindowsApplication1/src/bin/Debug/net48/WindowsApplication1.exe
APP_TESTS = WindowsApplication1/test/bin/Debug/net48/WindowsApplication1.Tests.dll
LIBRARY_TESTS = w_smx15_class/test/bin/Debug/net48/w_smx15_class.Tests.dll
EXAMPLE = w_smx15_class/example/bin/Debug/net48/Example.exe

all:
	$(MAKE) -C stubs
	dotnet build WindowsApplication1/test/WindowsApplication1.Tests.vbproj
	dotnet build w_smx15_class/test/w_smx15_class.Tests.csproj
	dotnet build w_smx15_class/example/Example.csproj

test: all
	xvfb-run -a -s "-screen 0 1280x1024x24" mono $(XUNIT) $(APP_TESTS) $(LIBRARY_TESTS) -parallel none -noshadow

run: all
	mono $(APP)

example: all
	mono $(EXAMPLE)

.PHONY: all test run example
