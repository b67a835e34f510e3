# Builds both programs and the pty shim, runs the tests, and starts SunFlower with the device stand-in.
SHIM := $(CURDIR)/stubs/ptyshim.so

.PHONY: build test run
build: $(SHIM)
	dotnet build src/SunFlower.csproj -c Release
	dotnet build src/App.vbproj -c Release

$(SHIM): stubs/ptyshim.c
	gcc -shared -fPIC -O2 -o $@ $< -ldl

test: build
	LD_PRELOAD=$(SHIM) dotnet test tests/SunFlower.Tests -c Release

run: build
	./run.sh $(ARGS)
